' Maps the dbo table I_CodAbate of the "Inventario" data provider onto a SubSonic ActiveRecord
' with seven columns: an auto-increment integer key, two ANSI text fields, two nullable timestamps
' and two Unicode user-name fields. Every constructor first calls SetSQLProps, which builds the
' shared table schema once and registers it with the provider, so that Schema, CreateQuery and the
' typed column accessors have a schema to read. Each property reads and writes the base class
' column store by a name taken from the Columns structure. The shared Insert and Update methods
' fill a fresh record from plain arguments and save it under the current web or thread user name.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports System.Xml.Serialization


Namespace DAL


	''' <summary>
	''' This is an ActiveRecord class which wraps the I_CodAbate table.
	''' </summary>
	<Serializable()> _
	Public Class I_CodAbate
		Inherits ActiveRecord(Of I_CodAbate)
#Region " .ctors and Default Settings "

		''' <summary>
		''' Builds a new, unsaved record: the schema must exist before SetDefaults can fill column
		''' values from it, and MarkNew comes last so that a later Save inserts a row instead of
		''' updating one.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Skips SetDefaults and, only when useDatabaseDefaults is True, applies ForceDefaults
		''' instead; with False the columns start without either set of defaults, but the record is
		''' still marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		''' <summary>
		''' Indirection so the three constructors below share one defaults step; it adds nothing
		''' beyond SetDefaults.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Applies defaults first and then loads the row whose primary key equals keyID, so any
		''' column the load fills replaces its default.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Same order as the key constructor, but the row is found by matching columnName against
		''' columnValue; columnName should be one of the strings in Columns.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Shared, so both the constructors and the Schema property can trigger schema creation
		''' without an instance.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region " Schema and Query Accessor  "

		''' <summary>
		''' Lazily builds the schema on first use, which lets shared members such as CreateQuery
		''' work before any record has been constructed.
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
			' The guard makes the build run only once per type; later calls find the schema
			' initialized and return at once.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_CodAbate", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPk_CodAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPk_CodAbate.ColumnName = "Pk_CodAbate"
				colvarPk_CodAbate.DataType = DbType.Int32
				colvarPk_CodAbate.MaxLength = 0
				' The database generates this key, which is why Insert never assigns Pk_CodAbate.
				colvarPk_CodAbate.AutoIncrement = True
				colvarPk_CodAbate.IsNullable = False
				colvarPk_CodAbate.IsPrimaryKey = True
				colvarPk_CodAbate.IsForeignKey = False
				colvarPk_CodAbate.IsReadOnly = False
				schemaTable.Columns.Add(colvarPk_CodAbate)

				Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigo.ColumnName = "Codigo"
				colvarCodigo.DataType = DbType.AnsiString
				' ANSI text capped at 50 characters; Designacao below allows 200.
				colvarCodigo.MaxLength = 50
				colvarCodigo.AutoIncrement = False
				colvarCodigo.IsNullable = True
				colvarCodigo.IsPrimaryKey = False
				colvarCodigo.IsForeignKey = False
				colvarCodigo.IsReadOnly = False
				schemaTable.Columns.Add(colvarCodigo)

				Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDesignacao.ColumnName = "Designacao"
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 200
				colvarDesignacao.AutoIncrement = False
				colvarDesignacao.IsNullable = True
				colvarDesignacao.IsPrimaryKey = False
				colvarDesignacao.IsForeignKey = False
				colvarDesignacao.IsReadOnly = False
				schemaTable.Columns.Add(colvarDesignacao)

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

				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				' Unlike Codigo and Designacao, the two user-name columns are Unicode strings of
				' up to 250 characters.
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)

				' Storing the table in BaseSchema is what makes the Schema property stop calling
				' SetSQLProps on later reads.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_CodAbate",schemaTable)
			End If
		End Sub

#End Region

#Region " Query Accessor "

		''' <summary>
		''' Returns a query bound to this table's schema, building the schema first if needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region " Columns "

		''' <summary>
		''' Read as an Integer from the column store; on a new record it holds no database value
		''' until Save assigns the generated key.
		''' </summary>
		<XmlAttribute("Pk_CodAbate")> _
		Public Property Pk_CodAbate() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_CodAbate)
			End Get
			Set
				SetColumnValue(Columns.Pk_CodAbate, value)
			End Set
		End Property

		<XmlAttribute("Codigo")> _
		Public Property Codigo() As String
			Get
				Return GetColumnValue(Of String)(Columns.Codigo)
			End Get
			Set
				SetColumnValue(Columns.Codigo, value)
			End Set
		End Property

		<XmlAttribute("Designacao")> _
		Public Property Designacao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Designacao)
			End Get
			Set
				SetColumnValue(Columns.Designacao, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' The column may hold a database null, so it is read as a nullable date before
				' deciding what to return.
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not dt.HasValue Then
					' A null timestamp reads as 1 January 1900 instead of failing; callers that
					' must tell a real value from null should check CreatedOnHasValue.
					Return New DateTime(1900, 1, 1)
				Else
					Return dt.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		''' <summary>
		''' Excluded from XML so only the CreatedOn value is serialized, while code can still test
		''' or clear the null state.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					' Setting False stores a database null, after which CreatedOn reads as 1
					' January 1900 again.
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And dt Is Nothing Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Follows the same null rule as CreatedOn: a null column reads as 1 January 1900.
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not dt.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return dt.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		''' <summary>
		''' Works like CreatedOnHasValue but on ModifiedOn: False writes null, True fills only a
		''' null column with 1 January 1900.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And dt Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property

#End Region

#Region " Inserts and Updates "

		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As Date, ByVal varModifiedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			' A new record is marked new by its constructor, so the Save below inserts a row; the
			' key is left for the database to generate.
			Dim item As New I_CodAbate()

			item.Codigo = varCodigo
			item.Designacao = varDesignacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
			' In a web request the signed-in user's name is passed to Save; outside one, the name
			' comes from the current thread's principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPk_CodAbate As Integer, ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As Date, ByVal varModifiedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			' Rebuilds the whole row from arguments without loading it first, so every column,
			' audit fields included, is overwritten with the values given.
			Dim item As New I_CodAbate()

			item.Pk_CodAbate = varPk_CodAbate
			item.Codigo = varCodigo
			item.Designacao = varDesignacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
			' Clearing IsNew makes Save update the row matched by varPk_CodAbate instead of
			' inserting a new one.
			item.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub

#End Region

#Region " Typed Columns "

		''' <summary>
		''' The indexes 0 to 6 follow the order in which GetTableSchema adds the columns, so
		''' reordering those additions changes which column each accessor returns.
		''' </summary>
		Public Shared ReadOnly Property Pk_CodAbateColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

#End Region

#Region " Columns Struct "

		''' <summary>
		''' Holds the column names used by the property accessors; they must match the ColumnName
		''' values set in GetTableSchema.
		''' </summary>
		Public Structure Columns

			''' <summary>
			''' A Visual Basic structure needs at least one instance member, and the shared name
			''' fields do not count, so this field exists only to satisfy that rule.
			''' </summary>
			Dim Reserved As Integer
			Public Shared Pk_CodAbate As String = "Pk_CodAbate"
			Public Shared Codigo As String = "Codigo"
			Public Shared Designacao As String = "Designacao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"

		End Structure

#End Region

	End Class
End Namespace
