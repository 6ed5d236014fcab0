' Maps rows of the dbo table I_InventarioAlteracao, reached through the Inventario data provider,
' onto a SubSonic active record with one instance per row. A shared table schema is built once on
' first use and registered with that provider. Every constructor builds the schema first, and the
' Schema property, CreateQuery and the typed column accessors all read from it. Each value is read
' and written through GetColumnValue and SetColumnValue under the names held in the Columns
' structure. Nullable non-string columns get a companion HasValue property, because their typed
' getters turn a null into a placeholder. The shared Insert and Update methods fill a fresh
' instance from their arguments and save it under the current user's name.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' This is an Active Record class which wraps the I_InventarioAlteracao table.
	''' </summary>
	<Serializable()> _
	Public Class I_InventarioAlteracao
		Inherits ActiveRecord(Of I_InventarioAlteracao)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates a blank row: it builds the schema first, then applies the column defaults, then
		''' marks the item new so that Save issues an insert.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True the defaults come from ForceDefaults instead of
		''' SetDefaults. When it is False no defaults are applied at all, so every column starts
		''' empty.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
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
		''' Loads the row whose primary key Pk_InventarioAlteracao equals keyID. Defaults are
		''' applied first and are then replaced by whatever the load brings in.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row by matching one column against columnValue, rather than by key. The column
		''' name is expected to be one of the strings in the Columns structure.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this before touching any column, because GetColumnValue and
		''' SetColumnValue work from the schema it builds.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily if no constructor has run yet. This lets shared callers such as
		''' CreateQuery and the typed column accessors work before any instance exists.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				If (BaseSchema Is Nothing) Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		''' <summary>
		''' The body runs only while IsSchemaInitialized is false, and later calls return at once.
		''' The order in which columns are added here fixes their index in Schema.Columns, and the
		''' typed column accessors at the end of the class depend on that order.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If (Not IsSchemaInitialized) Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_InventarioAlteracao", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns

				Dim colvarPkInventarioAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarPkInventarioAlteracao.ColumnName = "Pk_InventarioAlteracao"
				colvarPkInventarioAlteracao.DataType = DbType.Int32
				colvarPkInventarioAlteracao.MaxLength = 0
				colvarPkInventarioAlteracao.AutoIncrement = True
				colvarPkInventarioAlteracao.IsNullable = False
				colvarPkInventarioAlteracao.IsPrimaryKey = True
				colvarPkInventarioAlteracao.IsForeignKey = False
				colvarPkInventarioAlteracao.IsReadOnly = False
				schema.Columns.Add(colvarPkInventarioAlteracao)

				' Every column after the key is nullable. The typed properties below fold a null
				' into a placeholder and pair each non-string column with a HasValue property.
				Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkInventario.ColumnName = "Fk_Inventario"
				colvarFkInventario.DataType = DbType.Int32
				colvarFkInventario.MaxLength = 0
				colvarFkInventario.AutoIncrement = False
				colvarFkInventario.IsNullable = True
				colvarFkInventario.IsPrimaryKey = False
				colvarFkInventario.IsForeignKey = False
				colvarFkInventario.IsReadOnly = False
				schema.Columns.Add(colvarFkInventario)

				Dim colvarFkCodAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkCodAlteracao.ColumnName = "Fk_CodAlteracao"
				colvarFkCodAlteracao.DataType = DbType.Int32
				colvarFkCodAlteracao.MaxLength = 0
				colvarFkCodAlteracao.AutoIncrement = False
				colvarFkCodAlteracao.IsNullable = True
				colvarFkCodAlteracao.IsPrimaryKey = False
				colvarFkCodAlteracao.IsForeignKey = False
				colvarFkCodAlteracao.IsReadOnly = False
				schema.Columns.Add(colvarFkCodAlteracao)

				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = False
				colvarData.IsNullable = True
				colvarData.IsPrimaryKey = False
				colvarData.IsForeignKey = False
				colvarData.IsReadOnly = False
				schema.Columns.Add(colvarData)

				Dim colvarValorAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarValorAlteracao.ColumnName = "ValorAlteracao"
				colvarValorAlteracao.DataType = DbType.Double
				colvarValorAlteracao.MaxLength = 0
				colvarValorAlteracao.AutoIncrement = False
				colvarValorAlteracao.IsNullable = True
				colvarValorAlteracao.IsPrimaryKey = False
				colvarValorAlteracao.IsForeignKey = False
				colvarValorAlteracao.IsReadOnly = False
				schema.Columns.Add(colvarValorAlteracao)

				Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarVidaUtil.ColumnName = "VidaUtil"
				colvarVidaUtil.DataType = DbType.Int32
				colvarVidaUtil.MaxLength = 0
				colvarVidaUtil.AutoIncrement = False
				colvarVidaUtil.IsNullable = True
				colvarVidaUtil.IsPrimaryKey = False
				colvarVidaUtil.IsForeignKey = False
				colvarVidaUtil.IsReadOnly = False
				schema.Columns.Add(colvarVidaUtil)

				Dim colvarTaxaAmortisacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarTaxaAmortisacao.ColumnName = "TaxaAmortisacao"
				colvarTaxaAmortisacao.DataType = DbType.Double
				colvarTaxaAmortisacao.MaxLength = 0
				colvarTaxaAmortisacao.AutoIncrement = False
				colvarTaxaAmortisacao.IsNullable = True
				colvarTaxaAmortisacao.IsPrimaryKey = False
				colvarTaxaAmortisacao.IsForeignKey = False
				colvarTaxaAmortisacao.IsReadOnly = False
				schema.Columns.Add(colvarTaxaAmortisacao)

				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				schema.Columns.Add(colvarCreatedOn)

				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				schema.Columns.Add(colvarModifiedOn)

				' The two string columns are the only ones with a non-zero MaxLength, 250.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schema.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				' Hands the finished schema to the base class before registering it, so that
				' Schema returns it from here on.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_InventarioAlteracao",schema)
			End If
		End Sub
		
		''' <summary>
		''' Serves as the starting point for ad-hoc queries against this table. It goes through
		''' Schema, so it works even before any instance has been created.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' The primary key is read straight as Integer with no null handling, because the column is
		''' declared not nullable.
		''' </summary>
		<XmlAttribute("Pk_InventarioAlteracao")> _
		Public Property Pk_InventarioAlteracao As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAlteracao)
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.Pk_InventarioAlteracao, value)
			End Set
		End Property
		
		<XmlAttribute("Fk_Inventario")> _
		Public Property Fk_Inventario As Integer
			Get
				' A null Fk_Inventario reads as 0, so a 0 from this getter can mean either a
				' stored 0 or no value at all. Check Fk_InventarioHasValue to tell the two apart.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(value As Integer)
				' Assigning any Integer, 0 included, makes the column non-null, so
				' Fk_InventarioHasValue becomes True.
				SetColumnValue(Columns.Fk_Inventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Tells a real value from null and lets callers write a null. Setting False stores Nothing
		''' in the column. Setting True stores 0 only when the column is currently null and leaves
		''' an existing value untouched.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_InventarioHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.Fk_Inventario) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
                If Not value Then
                    SetColumnValue(Columns.Fk_Inventario, Nothing)
                Else
                    ' For example, if Fk_Inventario is null, setting HasValue to True makes it 0.
                    ' If Fk_Inventario is 12, setting True leaves it at 12.
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.Fk_Inventario, 0)
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("Fk_CodAlteracao")> _
		Public Property Fk_CodAlteracao As Integer
			Get
				' Follows the same null-to-0 rule as Fk_Inventario; Fk_CodAlteracaoHasValue tells
				' a stored 0 from a null.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAlteracao)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_CodAlteracao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_CodAlteracaoHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.Fk_CodAlteracao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAlteracao)
                If Not value Then
                    SetColumnValue(Columns.Fk_CodAlteracao, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.Fk_CodAlteracao, 0)
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("Data")> _
		Public Property Data As DateTime
			Get
				' A null Data reads as 1 January 1900, not as DateTime.MinValue. Code that
				' compares against the placeholder must use that same date.
				Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				' Storing any date, the 1900 placeholder included, makes DataHasValue True
				' afterwards.
				SetColumnValue(Columns.Data, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DataHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.Data) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
                If Not value Then
                    SetColumnValue(Columns.Data, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        ' The date written here matches the getter's substitute for null, so the
                        ' getter returns the same value before and after HasValue is set to True
                        ' on a null column.
                        SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("ValorAlteracao")> _
		Public Property ValorAlteracao As Double
			Get
				' A null ValorAlteracao reads as 0.0; ValorAlteracaoHasValue tells it apart from a
				' stored zero.
				Dim result As Double? = GetColumnValue(Of Double?)(Columns.ValorAlteracao)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(value As Double)
				SetColumnValue(Columns.ValorAlteracao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ValorAlteracaoHasValue As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.ValorAlteracao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As Double? = GetColumnValue(Of Double?)(Columns.ValorAlteracao)
                If Not value Then
                    SetColumnValue(Columns.ValorAlteracao, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.ValorAlteracao, 0)
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("VidaUtil")> _
		Public Property VidaUtil As Integer
			Get
				' A null VidaUtil reads as 0; VidaUtilHasValue tells it apart from a stored zero.
				Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.VidaUtil)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.VidaUtil, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property VidaUtilHasValue As Boolean
			Get
				If GetColumnValue(Of Integer?)(Columns.VidaUtil) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As Integer? = GetColumnValue(Of Integer?)(Columns.VidaUtil)
                If Not value Then
                    SetColumnValue(Columns.VidaUtil, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.VidaUtil, 0)
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("TaxaAmortisacao")> _
		Public Property TaxaAmortisacao As Double
			Get
				' A null TaxaAmortisacao reads as 0.0; TaxaAmortisacaoHasValue tells it apart from
				' a stored zero.
				Dim result As Double? = GetColumnValue(Of Double?)(Columns.TaxaAmortisacao)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set(value As Double)
				SetColumnValue(Columns.TaxaAmortisacao, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property TaxaAmortisacaoHasValue As Boolean
			Get
				If GetColumnValue(Of Double?)(Columns.TaxaAmortisacao) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As Double? = GetColumnValue(Of Double?)(Columns.TaxaAmortisacao)
                If Not value Then
                    SetColumnValue(Columns.TaxaAmortisacao, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.TaxaAmortisacao, 0)
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A null CreatedOn reads as the same 1 January 1900 placeholder used for Data.
				Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' A null ModifiedOn reads as the same 1 January 1900 placeholder used for Data.
				Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			
            Set(value As Boolean)
                Dim tmp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not tmp.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' The string columns have no HasValue partner, because a null reads back directly
				' as Nothing.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		#End Region

		#Region "Columns Struct"
		''' <summary>
		''' Holds the column names used by every property accessor. Each string must match the
		''' ColumnName given in GetTableSchema, or reads and writes target a column the schema does
		''' not have.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' Visual Basic requires a Structure to declare at least one instance member. This
			 ''' field lets the type compile while all its real members are Shared.
			 ''' </summary>
			 Dim x As Integer
			Public Shared Pk_InventarioAlteracao As String = "Pk_InventarioAlteracao"
			Public Shared Fk_Inventario As String = "Fk_Inventario"
			Public Shared Fk_CodAlteracao As String = "Fk_CodAlteracao"
			Public Shared Data As String = "Data"
			Public Shared ValorAlteracao As String = "ValorAlteracao"
			Public Shared VidaUtil As String = "VidaUtil"
			Public Shared TaxaAmortisacao As String = "TaxaAmortisacao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		
		#End Region
		#Region "Shared Insert, Update & Delete Methods"
		
		''' <summary>
		''' Builds a new row from the arguments and saves it as an insert, leaving the key to the
		''' database. Every nullable column receives the argument value, so this path cannot store a
		''' null in them.
		''' </summary>
		Public Shared Sub Insert(varFk_Inventario As Integer, varFk_CodAlteracao As Integer, varData As DateTime, varValorAlteracao As Double, varVidaUtil As Integer, varTaxaAmortisacao As Double, varCreatedOn As DateTime, varModifiedOn As DateTime, varCreatedBy As String, varModifiedBy As String)
			Dim item As New I_InventarioAlteracao()
			
			item.Fk_Inventario = varFk_Inventario
			
			item.Fk_CodAlteracao = varFk_CodAlteracao
			
			item.Data = varData
			
			item.ValorAlteracao = varValorAlteracao
			
			item.VidaUtil = varVidaUtil
			
			item.TaxaAmortisacao = varTaxaAmortisacao
			
			item.CreatedOn = varCreatedOn
			
			item.ModifiedOn = varModifiedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedBy = varModifiedBy
			
		    
            ' Outside a web request HttpContext.Current is Nothing, so the name comes from the
            ' thread's principal instead. In either case it is the user name passed to Save.
            If HttpContext.Current IsNot Nothing Then 
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
            
		End Sub
		
		''' <summary>
		''' Writes every column of the row keyed by varPk_InventarioAlteracao from the arguments,
		''' without loading the row first. Any column that should keep its value must therefore be
		''' passed its current value.
		''' </summary>
		Public Shared Sub Update(varPk_InventarioAlteracao As Integer, varFk_Inventario As Integer, varFk_CodAlteracao As Integer, varData As DateTime, varValorAlteracao As Double, varVidaUtil As Integer, varTaxaAmortisacao As Double, varCreatedOn As DateTime, varModifiedOn As DateTime, varCreatedBy As String, varModifiedBy As String)
			Dim item As New I_InventarioAlteracao()
			
				item.Pk_InventarioAlteracao = varPk_InventarioAlteracao
				
				item.Fk_Inventario = varFk_Inventario
				
				item.Fk_CodAlteracao = varFk_CodAlteracao
				
				item.Data = varData
				
				item.ValorAlteracao = varValorAlteracao
				
				item.VidaUtil = varVidaUtil
				
				item.TaxaAmortisacao = varTaxaAmortisacao
				
				item.CreatedOn = varCreatedOn
				
				item.ModifiedOn = varModifiedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedBy = varModifiedBy
				
			' The constructor marked the item as new. Clearing the flag makes Save update the
			' existing row instead of inserting another one.
			item.IsNew = False
			
	        
            If HttpContext.Current IsNot Nothing Then 
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
            
		End Sub
		
		#End Region

		#Region "Typed Columns"
		
		''' <summary>
		''' Indexes 0 through 10 follow the order in which columns are added in GetTableSchema. For
		''' example, ModifiedBy is the eleventh column added, hence index 10. Inserting or
		''' reordering a column there shifts every accessor here.
		''' </summary>
		Public Shared ReadOnly Property Pk_InventarioAlteracaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_CodAlteracaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorAlteracaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property TaxaAmortisacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		#End Region
    End Class

End Namespace
