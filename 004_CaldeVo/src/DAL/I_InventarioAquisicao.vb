' Maps one row of the dbo table I_InventarioAquisicao, reached through the "Inventario" data
' provider, onto a SubSonic ActiveRecord object with typed properties. GetTableSchema builds a
' shared column schema once and registers it with the provider. Every constructor, CreateQuery and
' the typed column accessors then reuse that schema. Each constructor calls SetSQLProps first, so
' the schema exists before defaults are applied or a row is loaded. Each nullable column has a
' value property that reads database null as a fixed default, plus a HasValue companion that reads
' or sets the null. The shared Insert and Update methods build a record from plain arguments and
' save it under the current identity's name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_InventarioAquisicao table.
	''' </summary>
    <Serializable()> _
	Public Class I_InventarioAquisicao
        Inherits ActiveRecord(Of I_InventarioAquisicao)
		
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds an empty record with the SetDefaults column defaults applied, then marks it as a
		''' new, unsaved row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
            MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True, ForceDefaults runs instead of SetDefaults. When it is
		''' False, neither default routine runs before the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
		End Sub
		
		
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID. SetSQLProps runs first so the shared
		''' schema is in place before the load and before defaults are applied.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row by matching columnName against columnValue. columnName is expected to be one
		''' of the column name strings held in the Columns structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor and the Schema property call this method, so the table schema is built
		''' on the first use of the class.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
	  ''' <summary>
	  ''' Builds the schema lazily on the first read while BaseSchema is Nothing. Later reads return
	  ''' the same shared instance.
	  ''' </summary>
	  Public Shared ReadOnly Property Schema() As TableSchema.Table
          Get
              If BaseSchema Is Nothing Then
                  SetSQLProps()
              End If
              Return BaseSchema
          End Get
      End Property
		
		''' <summary>
		''' Does nothing once IsSchemaInitialized is true, so constructing many records neither
		''' rebuilds the column list nor registers the table with the provider a second time.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If (Not IsSchemaInitialized) Then
				'Schema declaration
				Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_InventarioAquisicao", TableType.Table, DataService.GetInstance("Inventario"))
				tblSchema.Columns = New TableSchema.TableColumnCollection()
				tblSchema.SchemaName = "dbo"
				'columns
				
				Dim colvarPkInventarioAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarPkInventarioAquisicao.ColumnName = "Pk_InventarioAquisicao"
				colvarPkInventarioAquisicao.DataType = DbType.Int32
				colvarPkInventarioAquisicao.MaxLength = 0
				colvarPkInventarioAquisicao.AutoIncrement = True
				colvarPkInventarioAquisicao.IsNullable = False
				colvarPkInventarioAquisicao.IsPrimaryKey = True
				colvarPkInventarioAquisicao.IsForeignKey = False
				colvarPkInventarioAquisicao.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarPkInventarioAquisicao)
				
				' This column and the ten after it are all declared nullable and not read-only.
				' Each of them is not marked as a foreign key, despite its name.
				Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFkInventario.ColumnName = "Fk_Inventario"
				colvarFkInventario.DataType = DbType.Int32
				colvarFkInventario.MaxLength = 0
				colvarFkInventario.AutoIncrement = False
				colvarFkInventario.IsNullable = True
				colvarFkInventario.IsPrimaryKey = False
				colvarFkInventario.IsForeignKey = False
				colvarFkInventario.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFkInventario)
				
				Dim colvarFkCodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFkCodAquisicao.ColumnName = "Fk_CodAquisicao"
				colvarFkCodAquisicao.DataType = DbType.Int32
				colvarFkCodAquisicao.MaxLength = 0
				colvarFkCodAquisicao.AutoIncrement = False
				colvarFkCodAquisicao.IsNullable = True
				colvarFkCodAquisicao.IsPrimaryKey = False
				colvarFkCodAquisicao.IsForeignKey = False
				colvarFkCodAquisicao.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFkCodAquisicao)
				
				Dim colvarFkTipoDespesaAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFkTipoDespesaAquisicao.ColumnName = "Fk_TipoDespesaAquisicao"
				colvarFkTipoDespesaAquisicao.DataType = DbType.Int32
				colvarFkTipoDespesaAquisicao.MaxLength = 0
				colvarFkTipoDespesaAquisicao.AutoIncrement = False
				colvarFkTipoDespesaAquisicao.IsNullable = True
				colvarFkTipoDespesaAquisicao.IsPrimaryKey = False
				colvarFkTipoDespesaAquisicao.IsForeignKey = False
				colvarFkTipoDespesaAquisicao.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarFkTipoDespesaAquisicao)
				
				Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValor.ColumnName = "Valor"
				colvarValor.DataType = DbType.Double
				colvarValor.MaxLength = 0
				colvarValor.AutoIncrement = False
				colvarValor.IsNullable = True
				colvarValor.IsPrimaryKey = False
				colvarValor.IsForeignKey = False
				colvarValor.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValor)
				
				Dim colvarValorContrato As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorContrato.ColumnName = "ValorContrato"
				colvarValorContrato.DataType = DbType.Double
				colvarValorContrato.MaxLength = 0
				colvarValorContrato.AutoIncrement = False
				colvarValorContrato.IsNullable = True
				colvarValorContrato.IsPrimaryKey = False
				colvarValorContrato.IsForeignKey = False
				colvarValorContrato.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorContrato)
				
				Dim colvarNumeroRendas As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNumeroRendas.ColumnName = "NumeroRendas"
				colvarNumeroRendas.DataType = DbType.Int32
				colvarNumeroRendas.MaxLength = 0
				colvarNumeroRendas.AutoIncrement = False
				colvarNumeroRendas.IsNullable = True
				colvarNumeroRendas.IsPrimaryKey = False
				colvarNumeroRendas.IsForeignKey = False
				colvarNumeroRendas.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarNumeroRendas)
				
				Dim colvarDataInicio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarDataInicio.ColumnName = "DataInicio"
				colvarDataInicio.DataType = DbType.DateTime
				colvarDataInicio.MaxLength = 0
				colvarDataInicio.AutoIncrement = False
				colvarDataInicio.IsNullable = True
				colvarDataInicio.IsPrimaryKey = False
				colvarDataInicio.IsForeignKey = False
				colvarDataInicio.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarDataInicio)
				
				Dim colvarDataTermo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarDataTermo.ColumnName = "DataTermo"
				colvarDataTermo.DataType = DbType.DateTime
				colvarDataTermo.MaxLength = 0
				colvarDataTermo.AutoIncrement = False
				colvarDataTermo.IsNullable = True
				colvarDataTermo.IsPrimaryKey = False
				colvarDataTermo.IsForeignKey = False
				colvarDataTermo.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarDataTermo)
				
				Dim colvarValorRenda As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorRenda.ColumnName = "ValorRenda"
				colvarValorRenda.DataType = DbType.Double
				colvarValorRenda.MaxLength = 0
				colvarValorRenda.AutoIncrement = False
				colvarValorRenda.IsNullable = True
				colvarValorRenda.IsPrimaryKey = False
				colvarValorRenda.IsForeignKey = False
				colvarValorRenda.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorRenda)
				
				Dim colvarValorResidual As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarValorResidual.ColumnName = "ValorResidual"
				colvarValorResidual.DataType = DbType.Double
				colvarValorResidual.MaxLength = 0
				colvarValorResidual.AutoIncrement = False
				colvarValorResidual.IsNullable = True
				colvarValorResidual.IsPrimaryKey = False
				colvarValorResidual.IsForeignKey = False
				colvarValorResidual.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarValorResidual)
				
				' OpcaoCompra is the only Boolean column, and it is the last one added. That makes
				' it index 11 in Schema.Columns.
				Dim colvarOpcaoCompra As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarOpcaoCompra.ColumnName = "OpcaoCompra"
				colvarOpcaoCompra.DataType = DbType.Boolean
				colvarOpcaoCompra.MaxLength = 0
				colvarOpcaoCompra.AutoIncrement = False
				colvarOpcaoCompra.IsNullable = True
				colvarOpcaoCompra.IsPrimaryKey = False
				colvarOpcaoCompra.IsForeignKey = False
				colvarOpcaoCompra.IsReadOnly = False
				
				tblSchema.Columns.Add(colvarOpcaoCompra)
				
				' The order of the Columns.Add calls above fixes the indexes 0 to 11 that the
				' typed column properties read. Reordering the adds would make those properties
				' return the wrong columns.
				BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_InventarioAquisicao",tblSchema)
			End If
		End Sub
		
		''' <summary>
		''' Returns a SubSonic Query built on the shared schema, so it targets this table on the
		''' "Inventario" provider.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' The key column is not nullable, so it has no HasValue companion and its getter reads the
		''' value directly.
		''' </summary>
		<XmlAttribute("Pk_InventarioAquisicao")> _
		Public Property Pk_InventarioAquisicao() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAquisicao)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_InventarioAquisicao, value)
			End Set
		End Property
		
		''' <summary>
		''' The getter reads null as 0, so a stored 0 and a null both read as 0. Use
		''' Fk_InventarioHasValue to tell them apart. The setter always stores a non-null value.
		''' </summary>
		<XmlAttribute("Fk_Inventario")> _
		Public Property Fk_Inventario() As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Inventario)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Inventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Excluded from XML, so serialized records carry only the value attribute, which shows 0
		''' for null. Setting False writes null. Setting True on a null column writes 0. Setting
		''' True on a column that already holds a value changes nothing. Example: with the column
		''' null, setting True stores 0, after which Fk_Inventario reads 0 and this property reads
		''' True.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_InventarioHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Inventario).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Inventario)
				If Not value Then
					SetColumnValue(Columns.Fk_Inventario, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.Fk_Inventario, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the same null-as-0 pattern as Fk_Inventario. Fk_CodAquisicaoHasValue
		''' distinguishes a stored 0 from null.
		''' </summary>
		<XmlAttribute("Fk_CodAquisicao")> _
		Public Property Fk_CodAquisicao() As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_CodAquisicao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_CodAquisicaoHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_CodAquisicao)
				If Not value Then
					SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.Fk_CodAquisicao, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the same null-as-0 pattern. Fk_TipoDespesaAquisicaoHasValue is the only way to
		''' detect a null in this column.
		''' </summary>
		<XmlAttribute("Fk_TipoDespesaAquisicao")> _
		Public Property Fk_TipoDespesaAquisicao() As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_TipoDespesaAquisicao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_TipoDespesaAquisicaoHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_TipoDespesaAquisicao)
				If Not value Then
					SetColumnValue(Columns.Fk_TipoDespesaAquisicao, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.Fk_TipoDespesaAquisicao, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Double column whose getter reads null as 0. Example: a null Valor and a stored 0.0 both
		''' return 0, and only ValorHasValue differs between them.
		''' </summary>
		<XmlAttribute("Valor")> _
		Public Property Valor() As Double
			Get
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Valor, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a null Valor stores 0. Setting False stores null, and after that the
		''' Valor getter still returns 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property ValorHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
				If Not value Then
					SetColumnValue(Columns.Valor, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.Valor, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the same null-as-0 pattern for ValorContrato. Its HasValue companion below
		''' behaves exactly like ValorHasValue.
		''' </summary>
		<XmlAttribute("ValorContrato")> _
		Public Property ValorContrato() As Double
			Get
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorContrato)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorContrato, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorContratoHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorContrato).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorContrato)
				If Not value Then
					SetColumnValue(Columns.ValorContrato, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.ValorContrato, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Integer column whose getter reads null as 0. NumeroRendasHasValue separates null from a
		''' real count of zero.
		''' </summary>
		<XmlAttribute("NumeroRendas")> _
		Public Property NumeroRendas() As Integer
			Get
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroRendas)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.NumeroRendas, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property NumeroRendasHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroRendas).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroRendas)
				If Not value Then
					SetColumnValue(Columns.NumeroRendas, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.NumeroRendas, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' A null DataInicio reads as the fixed DateTime built here rather than raising an error.
		''' Code that tests for that value cannot tell it apart from a stored date equal to it.
		''' </summary>
		<XmlAttribute("DataInicio")> _
		Public Property DataInicio() As DateTime
			Get
				Dim prop As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataInicio)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DataInicio, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a null DataInicio writes the same fixed DateTime the getter already
		''' returns for null. The DataInicio value therefore looks unchanged, and only this flag
		''' flips to True.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataInicioHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataInicio).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataInicio)
				If Not value Then
					SetColumnValue(Columns.DataInicio, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.DataInicio, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the same rule as DataInicio. A null DataTermo reads as the same fixed DateTime.
		''' </summary>
		<XmlAttribute("DataTermo")> _
		Public Property DataTermo() As DateTime
			Get
				Dim prop As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataTermo)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DataTermo, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a null DataTermo stores that fixed DateTime. Setting False clears it
		''' back to null.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataTermoHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataTermo).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataTermo)
				If Not value Then
					SetColumnValue(Columns.DataTermo, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.DataTermo, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the null-as-0 pattern for ValorRenda, with ValorRendaHasValue as its null test.
		''' </summary>
		<XmlAttribute("ValorRenda")> _
		Public Property ValorRenda() As Double
			Get
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRenda)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorRenda, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorRendaHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRenda).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorRenda)
				If Not value Then
					SetColumnValue(Columns.ValorRenda, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.ValorRenda, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Follows the null-as-0 pattern for ValorResidual, with ValorResidualHasValue as its null
		''' test.
		''' </summary>
		<XmlAttribute("ValorResidual")> _
		Public Property ValorResidual() As Double
			Get
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorResidual)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.ValorResidual, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorResidualHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorResidual).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim prop As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.ValorResidual)
				If Not value Then
					SetColumnValue(Columns.ValorResidual, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.ValorResidual, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' A null OpcaoCompra reads as False, the same as a stored False. OpcaoCompraHasValue
		''' separates the two cases.
		''' </summary>
		<XmlAttribute("OpcaoCompra")> _
		Public Property OpcaoCompra() As Boolean
			Get
				Dim prop As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.OpcaoCompra)
				If Not prop.HasValue Then
					Return False
				Else
					Return prop.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.OpcaoCompra, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property OpcaoCompraHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.OpcaoCompra).HasValue
			End Get
			Set(ByVal value As Boolean)
				' CType(0, Boolean) is False, so setting True on a null column stores False. This
				' keeps the rule that the getter's reading does not change.
				Dim prop As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.OpcaoCompra)
				If Not value Then
					SetColumnValue(Columns.OpcaoCompra, Nothing)
				ElseIf value And Not prop.HasValue Then
					SetColumnValue(Columns.OpcaoCompra, CType(0, Boolean))
				End If
			End Set
		End Property
		
		#End Region
		
		#Region "ObjectDataSource support"
		
		''' <summary>
		''' Sets all eleven non-key columns through the typed setters, so each column is saved with
		''' a non-null value. A caller cannot insert a null through this method, and passing 0 or
		''' False stores 0 or False. The key is left for the database to generate.
		''' </summary>
		Public Shared Sub Insert(ByVal varFk_Inventario As Integer, ByVal varFk_CodAquisicao As Integer, ByVal varFk_TipoDespesaAquisicao As Integer, ByVal varValor As Double, ByVal varValorContrato As Double, ByVal varNumeroRendas As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varValorRenda As Double, ByVal varValorResidual As Double, ByVal varOpcaoCompra As Boolean)
			Dim item As I_InventarioAquisicao = New I_InventarioAquisicao()
			item.Fk_Inventario = varFk_Inventario
			item.Fk_CodAquisicao = varFk_CodAquisicao
			item.Fk_TipoDespesaAquisicao = varFk_TipoDespesaAquisicao
			item.Valor = varValor
			item.ValorContrato = varValorContrato
			item.NumeroRendas = varNumeroRendas
			item.DataInicio = varDataInicio
			item.DataTermo = varDataTermo
			item.ValorRenda = varValorRenda
			item.ValorResidual = varValorResidual
			item.OpcaoCompra = varOpcaoCompra
			' Passes the web request user's name to Save when a current HttpContext exists.
			' Otherwise it passes the name of the thread's current principal.
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Builds a fresh record instead of loading the existing row, then sets the key and all
		''' eleven columns from the arguments. Every column is overwritten, including with 0 or
		''' False, so callers must pass all current values rather than only the ones that changed.
		''' </summary>
		Public Shared Sub Update(ByVal varPk_InventarioAquisicao As Integer, ByVal varFk_Inventario As Integer, ByVal varFk_CodAquisicao As Integer, ByVal varFk_TipoDespesaAquisicao As Integer, ByVal varValor As Double, ByVal varValorContrato As Double, ByVal varNumeroRendas As Integer, ByVal varDataInicio As DateTime, ByVal varDataTermo As DateTime, ByVal varValorRenda As Double, ByVal varValorResidual As Double, ByVal varOpcaoCompra As Boolean)
			Dim item As I_InventarioAquisicao = New I_InventarioAquisicao()
			item.Pk_InventarioAquisicao = varPk_InventarioAquisicao
			item.Fk_Inventario = varFk_Inventario
			item.Fk_CodAquisicao = varFk_CodAquisicao
			item.Fk_TipoDespesaAquisicao = varFk_TipoDespesaAquisicao
			item.Valor = varValor
			item.ValorContrato = varValorContrato
			item.NumeroRendas = varNumeroRendas
			item.DataInicio = varDataInicio
			item.DataTermo = varDataTermo
			item.ValorRenda = varValorRenda
			item.ValorResidual = varValorResidual
			item.OpcaoCompra = varOpcaoCompra
			' The parameterless constructor marked this record as new. Clearing IsNew makes Save
			' treat it as an existing row identified by varPk_InventarioAquisicao instead of
			' inserting a second row.
			item.IsNew = False
			' Chooses the identity name for Save the same way Insert does, so both methods record
			' the same kind of user name.
			If Not System.Web.HttpContext.Current Is Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Index 0 is valid only because the key column is the first one added in GetTableSchema.
		''' Reading Schema also triggers the schema build if it has not happened yet.
		''' </summary>
		Public Shared ReadOnly Property Pk_InventarioAquisicaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_TipoDespesaAquisicaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		''' <summary>
		''' Index 4 follows the add order in GetTableSchema. Inserting a new column earlier in that
		''' method would shift this index and every index after it.
		''' </summary>
		Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorContratoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumeroRendasColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataTermoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorRendaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorResidualColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		''' <summary>
		''' Index 11 is the last of the twelve columns added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property OpcaoCompraColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column name strings that the property getters and setters pass to
		''' GetColumnValue and SetColumnValue. Each string must equal the ColumnName declared in the
		''' schema.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' A Visual Basic structure must declare at least one instance member, and shared
			''' fields do not count toward that. This field lets the structure compile.
			''' </summary>
			Dim x As Integer
			Public Shared Pk_InventarioAquisicao As String = "Pk_InventarioAquisicao"
			Public Shared Fk_Inventario As String = "Fk_Inventario"
			Public Shared Fk_CodAquisicao As String = "Fk_CodAquisicao"
			Public Shared Fk_TipoDespesaAquisicao As String = "Fk_TipoDespesaAquisicao"
			Public Shared Valor As String = "Valor"
			Public Shared ValorContrato As String = "ValorContrato"
			Public Shared NumeroRendas As String = "NumeroRendas"
			Public Shared DataInicio As String = "DataInicio"
			Public Shared DataTermo As String = "DataTermo"
			Public Shared ValorRenda As String = "ValorRenda"
			Public Shared ValorResidual As String = "ValorResidual"
			Public Shared OpcaoCompra As String = "OpcaoCompra"
			
		End Structure
		#End Region
		
	End Class
	
End NameSpace
