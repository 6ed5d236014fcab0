' Maps one row of the I_InventarioVidaUtil table in the Inventario data provider onto a SubSonic
' ActiveRecord object with typed properties. GetTableSchema builds the shared table schema once
' and registers it with the provider. Every constructor, the Schema property and the typed column
' accessors pass through it, so the schema exists before any column is read or written. Each
' nullable number or date column has two properties: one returns a fallback value for null, and a
' HasValue partner reads or sets the null state. The shared Insert and Update methods build a
' record from their arguments and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_InventarioVidaUtil table.
	''' </summary>
    <Serializable> _
	Public Class I_InventarioVidaUtil
		Inherits ActiveRecord(Of I_InventarioVidaUtil)
		#Region ".ctors and Default Settings"

		''' <summary>
		''' Builds an empty new record. SetSQLProps must run first because setting defaults and
		''' marking the record new both need the column list from the schema.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Differs from the parameterless constructor only in defaults. With False, no defaults are
		''' applied at all. With True, ForceDefaults is called instead of SetDefaults, so the
		''' schema's default settings are used.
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
		''' Loads an existing row by its primary key value. Schema setup and defaults happen before
		''' the load, so loaded values overwrite the defaults.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads a row by matching one named column against a value. Pass a name from the Columns
		''' structure so that it matches a column added in GetTableSchema.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Kept as a separate step so that each constructor and the Schema property can make sure
		''' the schema exists. The real work happens only on the first call.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
#End Region

#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema if BaseSchema is still empty. Shared callers such as CreateQuery and
		''' the typed column properties can therefore use it before any instance exists.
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
        ''' Creates a new instance of a Query object for the I_InventarioVidaUtil class.
        ''' </summary>
        ''' <returns>Query</returns>
        Public Shared Function CreateQuery() As Query
            ' Goes through the Schema property rather than BaseSchema, so a query can be created
            ' before any record has been built.
            Return New Query(Schema)
        End Function

		''' <summary>
		''' Defines the table's nine columns in a fixed order. That order is a rule for the whole
		''' class: the typed column properties below fetch columns by index, from 0 for
		''' PK_InventarioVidaUtil to 8 for DeletedBy. Inserting or reordering a column here would
		''' make those properties return the wrong column.
		''' </summary>
		Private Shared Sub GetTableSchema()
			' Stops the schema from being built and added to the provider more than once.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_InventarioVidaUtil", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				Dim colvarPKInventarioVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPKInventarioVidaUtil.ColumnName = "PK_InventarioVidaUtil"
				colvarPKInventarioVidaUtil.DataType = DbType.Int32
				colvarPKInventarioVidaUtil.MaxLength = 0
				' The database generates the primary key. A new record therefore gets its key when
				' it is saved, not when it is built.
				colvarPKInventarioVidaUtil.AutoIncrement = True
				colvarPKInventarioVidaUtil.IsNullable = False
				colvarPKInventarioVidaUtil.IsPrimaryKey = True
				colvarPKInventarioVidaUtil.IsForeignKey = False
				colvarPKInventarioVidaUtil.IsReadOnly = False
				schemaTable.Columns.Add(colvarPKInventarioVidaUtil)

				Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFkInventario.ColumnName = "FkInventario"
				colvarFkInventario.DataType = DbType.Int32
				colvarFkInventario.MaxLength = 0
				colvarFkInventario.AutoIncrement = False
				' Foreign key, life value and every audit column are nullable. Only the primary
				' key is required.
				colvarFkInventario.IsNullable = True
				colvarFkInventario.IsPrimaryKey = False
				colvarFkInventario.IsForeignKey = False
				colvarFkInventario.IsReadOnly = False
				schemaTable.Columns.Add(colvarFkInventario)

				Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarVidaUtil.ColumnName = "VidaUtil"
				colvarVidaUtil.DataType = DbType.Double
				colvarVidaUtil.MaxLength = 0
				colvarVidaUtil.AutoIncrement = False
				colvarVidaUtil.IsNullable = True
				colvarVidaUtil.IsPrimaryKey = False
				colvarVidaUtil.IsForeignKey = False
				colvarVidaUtil.IsReadOnly = False
				schemaTable.Columns.Add(colvarVidaUtil)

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
				' The three user name columns are ANSI strings limited to 250 characters.
				' CreatedOn, ModifiedOn and DeletedOn use a MaxLength of 0, as the numeric columns
				' do, because a fixed-size type has no length.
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

				' BaseSchema is set before the provider registration, so the Schema property can
				' return this table as soon as the build finishes.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_InventarioVidaUtil",schemaTable)
			End If
		End Sub
#End Region

#Region "Props"
		<XmlAttribute("PK_InventarioVidaUtil")> _
		Public Property PK_InventarioVidaUtil() As Integer
			Get
				' The key is read as a plain Integer with no null handling because the schema
				' declares it not nullable.
				Return GetColumnValue(Of Integer)(Columns.PK_InventarioVidaUtil)
			End Get
			Set
				SetColumnValue(Columns.PK_InventarioVidaUtil, value)
			End Set
		End Property

		<XmlAttribute("FkInventario")> _
		Public Property FkInventario() As Integer
			Get
				' A null FkInventario is returned as 0. Callers cannot tell null from a real 0
				' without checking FkInventarioHasValue.
				Dim result As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.FkInventario, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property FkInventarioHasValue() As Boolean
			Get
				' Reads the stored nullable value directly, not the getter above, which would hide
				' null behind 0.
				Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario).HasValue
			End Get
			Set
				Dim hasValue As Boolean
				hasValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkInventario).HasValue
				' Setting False stores Nothing, which makes the column null. Setting True when the
				' column is null stores 0 so that it has a value. Setting True when a value is
				' already there changes nothing, so an existing key such as 42 is kept.
				If value = False Then
				    SetColumnValue(Columns.FkInventario, Nothing)
				ElseIf value = True And Not hasValue Then
					SetColumnValue(Columns.FkInventario, 0)
				End If
			End Set
		End Property

		<XmlAttribute("VidaUtil")> _
		Public Property VidaUtil() As Double
			Get
				' Same pattern as FkInventario: a null life value comes back as 0.0, and
				' VidaUtilHasValue tells whether it is really stored.
				Dim result As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
				If Not result.HasValue Then
					Return 0
				Else
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.VidaUtil, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property VidaUtilHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil).HasValue
			End Get
			Set
				Dim hasValue As Boolean
				hasValue = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil).HasValue
				If value = False Then
				    SetColumnValue(Columns.VidaUtil, Nothing)
				ElseIf value = True And Not hasValue Then
					' Turning HasValue on for a null VidaUtil stores 0. A value that is already
					' stored, such as 3.5, is left alone.
					SetColumnValue(Columns.VidaUtil, 0)
				End If
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
				If Not result.HasValue Then
					' A null creation date is returned as 1 January 1900. That same date is also
					' what CreatedOnHasValue stores when it is switched on, so the fallback and
					' the placeholder match.
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
			End Get
			Set
				Dim hasValue As Boolean
				hasValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
				If value = False Then
				    SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value = True And Not hasValue Then
					' Only a missing date is replaced by the 1900 placeholder. A date that is
					' already stored stays as it is.
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				' String columns have no HasValue partner. A null database value is passed through
				' from GetColumnValue without change.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not result.HasValue Then
					' Same 1900 fallback as CreatedOn. Code that compares modification dates
					' should check ModifiedOnHasValue first.
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
			End Get
			Set
				Dim hasValue As Boolean
				hasValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
				If value = False Then
				    SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value = True And Not hasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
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

		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim result As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
				If Not result.HasValue Then
					' A null DeletedOn is also read as 1 January 1900. DeletedOnHasValue, not this
					' date, shows whether a deletion date was recorded.
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
			End Get
			Set
				Dim hasValue As Boolean
				hasValue = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
				If value = False Then
				    SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value = True And Not hasValue Then
					SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property

#End Region


		'no foreign key tables defined (0)


		'no ManyToMany tables defined (0)

		'no related tables found



#Region "ObjectDataSource support"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
		Public Shared Sub Insert(varFkInventario As Integer,varVidaUtil As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Starts from a new record, so Save inserts a row and the database assigns the key.
			' Every nullable column gets a value from the arguments, so none of them stays null.
			' For example, passing New DateTime(1900, 1, 1) for varDeletedOn stores that date, not
			' null.
			Dim item As I_InventarioVidaUtil = New I_InventarioVidaUtil()
			
			item.FkInventario = varFkInventario
			
			item.VidaUtil = varVidaUtil
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		
			' Inside a web request the name comes from the HTTP user identity. Elsewhere it comes
			' from the thread's current principal, and that name is passed to Save.
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
		Public Shared Sub Update(varPK_InventarioVidaUtil As Integer,varFkInventario As Integer,varVidaUtil As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' No row is loaded here. The object is filled entirely from the arguments, so every
			' column of the row is overwritten, including the creation audit columns.
			Dim item As I_InventarioVidaUtil = New I_InventarioVidaUtil()
			
				item.PK_InventarioVidaUtil = varPK_InventarioVidaUtil
				
				item.FkInventario = varFkInventario
				
				item.VidaUtil = varVidaUtil
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.DeletedOn = varDeletedOn
				
				item.DeletedBy = varDeletedBy
				
			
			' Clearing IsNew makes Save treat the object as an existing row. The row is identified
			' by varPK_InventarioVidaUtil, set above.
			item.IsNew = False
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
#End Region

#Region "Typed Columns"

		''' <summary>
		''' Each typed column property returns a column by its position in the schema. Each index
		''' must match the order of the Add calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_InventarioVidaUtilColumn() As TableSchema.TableColumn
			Get
				' Index 0 is the primary key column, because it is the first one added to the
				' schema.
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Index 8 is DeletedBy, the last of the nine columns added.
				Return Schema.Columns(8)
			End Get
		End Property

#End Region
		
#Region "Columns Struct"
		''' <summary>
		''' Holds the column names as shared strings, for use with GetColumnValue, SetColumnValue
		''' and the (columnName, columnValue) constructor. Each string must match a ColumnName set
		''' in GetTableSchema.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' A Visual Basic structure must declare at least one instance member. This field meets
			''' that rule, since all the names below are shared.
			''' </summary>
			Dim x As Integer
			Public Shared PK_InventarioVidaUtil As String = "PK_InventarioVidaUtil"
			Public Shared FkInventario As String = "FkInventario"
			Public Shared VidaUtil As String = "VidaUtil"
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
