' Maps one row of the I_AnexoIntervencoes table in the Inventario data service to an object
' holding attachment bytes, a file name, a FK_PlanoManutIntervencoes integer and created, modified
' and deleted audit columns. Every constructor first builds the shared table schema, which is
' created once, kept in BaseSchema and registered with the provider. Each column property reads
' and writes through the base class, keyed by a column-name string from the Columns structure.
' Nullable integer and date columns expose a plain value with a fallback for null, plus a HasValue
' flag that tells the two apart. The shared Insert and Update methods build a record from flat
' arguments and save it under the current web or thread user name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_AnexoIntervencoes table.
	''' </summary>
	<Serializable()> _
    Public Class I_AnexoIntervencoes
        Inherits ActiveRecord(Of I_AnexoIntervencoes)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates a blank record with the class defaults applied and marks it new, so saving it
		''' inserts a row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
            InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False no defaults are applied at all, unlike the
		''' parameterless constructor. When it is True, ForceDefaults is used instead of
		''' SetDefaults. Either way the record is marked new.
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
		''' Loads the row whose primary key equals keyID. Unlike the two constructors above, this
		''' one does not call MarkNew.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row by matching columnName against columnValue. The name should be one of the
		''' strings in the Columns structure.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' The schema must exist before any column value is read or written, so every constructor
		''' calls this first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		#End Region
		
		#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema on first use when a shared member is reached before any instance
	    ''' exists, for example through CreateQuery or the typed column properties.
	    ''' </summary>
	    Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
		
		Private Shared Sub GetTableSchema()			
			' This guard keeps the shared schema from being rebuilt and registered again on every
			' construction.
			If(Not IsSchemaInitialized)Then			
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_AnexoIntervencoes", TableType.Table, DataService.GetInstance("Inventario"))
				' Columns are added in a fixed order below. The typed column properties fetch them
				' by position 0 to 9, so moving or inserting a column here shifts every index.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPKAnexoIntervencoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKAnexoIntervencoes.ColumnName = "PK_AnexoIntervencoes"
				colvarPKAnexoIntervencoes.DataType = DbType.Int32
				colvarPKAnexoIntervencoes.MaxLength = 0
				' Identity key: the database generates the value on insert rather than taking it
				' from the record.
				colvarPKAnexoIntervencoes.AutoIncrement = True
				colvarPKAnexoIntervencoes.IsNullable = false
				colvarPKAnexoIntervencoes.IsPrimaryKey = true
				colvarPKAnexoIntervencoes.IsForeignKey = false
				colvarPKAnexoIntervencoes.IsReadOnly = false
				
				schemaTable.Columns.Add(colvarPKAnexoIntervencoes)
				
				Dim colvarFKPlanoManutIntervencoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFKPlanoManutIntervencoes.ColumnName = "FK_PlanoManutIntervencoes"
				colvarFKPlanoManutIntervencoes.DataType = DbType.Int32
				colvarFKPlanoManutIntervencoes.MaxLength = 0
				colvarFKPlanoManutIntervencoes.AutoIncrement = False
				' The database allows null here, but the FK_PlanoManutIntervencoes property
				' reports null as 0. Use FK_PlanoManutIntervencoesHasValue to tell a missing value
				' from a stored 0.
				colvarFKPlanoManutIntervencoes.IsNullable = True
				colvarFKPlanoManutIntervencoes.IsPrimaryKey = False
				colvarFKPlanoManutIntervencoes.IsForeignKey = False
				colvarFKPlanoManutIntervencoes.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarFKPlanoManutIntervencoes)
				
				Dim colvarAnexo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarAnexo.ColumnName = "Anexo"
				colvarAnexo.DataType = DbType.Binary
				' A length of Integer.MaxValue marks an unbounded binary column; it holds the
				' attachment bytes.
				colvarAnexo.MaxLength = Integer.MaxValue
				colvarAnexo.AutoIncrement = False
				colvarAnexo.IsNullable = True
				colvarAnexo.IsPrimaryKey = False
				colvarAnexo.IsForeignKey = False
				colvarAnexo.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarAnexo)
				
				Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarNomeFicheiro.ColumnName = "NomeFicheiro"
				colvarNomeFicheiro.DataType = DbType.AnsiString
				' NomeFicheiro takes up to 255 ANSI characters; the three user-name columns below
				' allow 250.
				colvarNomeFicheiro.MaxLength = 255
				colvarNomeFicheiro.AutoIncrement = False
				colvarNomeFicheiro.IsNullable = True
				colvarNomeFicheiro.IsPrimaryKey = False
				colvarNomeFicheiro.IsForeignKey = False
				colvarNomeFicheiro.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarNomeFicheiro)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				
				schemaTable.Columns.Add(colvarDeletedBy)
				
				' The schema is stored as BaseSchema before it is registered, so the Schema
				' property returns this same instance from now on.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_AnexoIntervencoes",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Starts a query against this table using the same lazily built schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region	
					
		#Region "Props"
		''' <summary>
		''' Each XmlAttribute name equals the database column name, so serialized records use the
		''' table's own names.
		''' </summary>
		<XmlAttribute("PK_AnexoIntervencoes")> _
		Public Property PK_AnexoIntervencoes As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_AnexoIntervencoes)
			End Get
			Set
				SetColumnValue(Columns.PK_AnexoIntervencoes, value)
			End Set
		End Property
		
		<XmlAttribute("FK_PlanoManutIntervencoes")> _
		Public Property FK_PlanoManutIntervencoes As Integer
			Get
				' The value is read as nullable so a database null can be detected. Null comes
				' back as 0, which cannot be told apart from a stored 0 through this property.
				Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PlanoManutIntervencoes)
				If Not prop.HasValue Then
					Return 0
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FK_PlanoManutIntervencoes, value)
			End Set
		End Property
		
		''' <summary>
		''' Companion flag for the nullable column. XmlIgnore keeps it out of serialized output, so
		''' only the value attribute is written.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_PlanoManutIntervencoesHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.FK_PlanoManutIntervencoes).HasValue
			End Get
			Set
				Dim nullable As Integer? = GetColumnValue(Of Integer?)(Columns.FK_PlanoManutIntervencoes)
				' Setting False clears the column to null. Setting True on a null column stores 0
				' so the flag reads True afterwards. Setting True when a value already exists
				' changes nothing. For example, null set to True becomes 0, while 7 set to True
				' stays 7.
				If Not value Then
					SetColumnValue(Columns.FK_PlanoManutIntervencoes, Nothing)
				ElseIf value And Not nullable.HasValue Then
					SetColumnValue(Columns.FK_PlanoManutIntervencoes, 0)
				End If
			End Set
		End Property
		
		<XmlAttribute("Anexo")> _
		Public Property Anexo As Byte()
			Get
				' Returns the attachment bytes as held in the base class's column store, with no
				' copying or conversion here.
				Return GetColumnValue(Of Byte())(Columns.Anexo)
			End Get
			Set
				SetColumnValue(Columns.Anexo, value)
			End Set
		End Property
		
		<XmlAttribute("NomeFicheiro")> _
		Public Property NomeFicheiro As String
			Get
				Return GetColumnValue(Of String)(Columns.NomeFicheiro)
			End Get
			Set
				SetColumnValue(Columns.NomeFicheiro, value)
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A null date reads as 1 January 1900 instead of failing. Check CreatedOnHasValue
				' to tell a real date from this fallback.
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
			End Get
			Set
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not nullable.HasValue Then
					' Setting the flag to True on a null date stores the same 1900-01-01 value the
					' getter already shows, so the visible date stays the same and only the flag
					' changes.
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' Uses the same 1900-01-01 fallback for null as CreatedOn; ModifiedOnHasValue
				' distinguishes a stored date.
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
			End Get
			Set
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not nullable.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				' Uses the same 1900-01-01 fallback for null; DeletedOnHasValue tells whether a
				' date is actually stored.
				Dim prop As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not prop.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return prop.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
			End Get
			Set
				Dim nullable As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If Not value Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value And Not nullable.HasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		#Region "ObjectDataSource support"
		
		''' <summary>
		''' Builds a new record from flat arguments and saves it, in the shape an ObjectDataSource
		''' insert method expects. The date and FK parameters are not nullable, so an insert through
		''' here always writes a value into those columns, never null.
		''' </summary>
		Public Shared Sub Insert(ByVal varFK_PlanoManutIntervencoes As Integer, ByVal varAnexo As Byte(), ByVal varNomeFicheiro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			Dim item As I_AnexoIntervencoes = New I_AnexoIntervencoes()
			item.FK_PlanoManutIntervencoes = varFK_PlanoManutIntervencoes
			item.Anexo = varAnexo
			item.NomeFicheiro = varNomeFicheiro
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' Outside a web request HttpContext.Current is Nothing, so the save falls back to the
			' name of the thread's current principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Builds a fresh object instead of loading the existing row. Every column, including the
		''' created and deleted fields, is therefore overwritten from the arguments, so callers must
		''' pass all current values.
		''' </summary>
		Public Shared Sub Update(ByVal varPK_AnexoIntervencoes As Integer, ByVal varFK_PlanoManutIntervencoes As Integer, ByVal varAnexo As Byte(), ByVal varNomeFicheiro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
			Dim item As I_AnexoIntervencoes = New I_AnexoIntervencoes()
			item.PK_AnexoIntervencoes = varPK_AnexoIntervencoes
			item.FK_PlanoManutIntervencoes = varFK_PlanoManutIntervencoes
			item.Anexo = varAnexo
			item.NomeFicheiro = varNomeFicheiro
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
			' Clearing IsNew makes Save update the row identified by varPK_AnexoIntervencoes
			' instead of inserting a new one.
			item.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		Public Shared ReadOnly Property PK_AnexoIntervencoesColumn() As TableSchema.TableColumn
			Get
				' Index 0 depends on PK_AnexoIntervencoes being added first in GetTableSchema.
				' Each accessor below uses the next index in that same order.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_PlanoManutIntervencoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnexoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column names as strings, used as keys by every property getter and setter.
		''' Each must equal the ColumnName set in GetTableSchema, or reads and writes will miss the
		''' column.
		''' </summary>
		Public Structure Columns
			
			 Dim x As Integer
			Public Shared PK_AnexoIntervencoes As String = "PK_AnexoIntervencoes"
			Public Shared FK_PlanoManutIntervencoes As String = "FK_PlanoManutIntervencoes"
			Public Shared Anexo As String = "Anexo"
			Public Shared NomeFicheiro As String = "NomeFicheiro"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
			
		End Structure
		#End Region
		
End Class
End Namespace
