' Maps one database table, registered with the "Inventario" data provider, to an active-record
' object with one typed property per column. The table schema is built once, lazily, by the shared
' schema routine that every constructor and the Schema property call first. The column order fixed
' there is what the indexed column accessors at the end rely on. Instance properties read and
' write through the base class's column store, keyed by the names in the Columns structure, and
' each nullable date column is exposed as a plain date plus a companion flag. Shared Insert and
' Update helpers fill a fresh instance and save it under the current user's name.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_MotivoAbate table.
	''' </summary>
	<Serializable()> _
	Public Class I_MotivoAbate
		Inherits ActiveRecord(Of I_MotivoAbate)
		#Region ".ctors and Default Settings"
		''' <summary>
		''' Blank new record: the schema is set up first so the column store exists before
		''' SetDefaults fills it, then the record is flagged as new so a later Save inserts.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With False no defaults are applied at all; with True the database defaults are forced
		''' instead of the SetDefaults path the other constructors use.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' Single defaults step shared by the three constructors that take no flag.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by primary key; unlike the parameterless constructor it does not
		''' call MarkNew.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
				
		''' <summary>
		''' Loads by an arbitrary column, so columnName should be one of the names in the Columns
		''' structure.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' The query is bound through Schema, so the schema is built and registered before the
		''' query uses it.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		''' <summary>
		''' The first access builds and registers the schema, and later accesses return the cached
		''' BaseSchema.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get 
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property
		
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

		#End Region
		
		#Region "Schema Access"
		
		''' <summary>
		''' The body runs only while IsSchemaInitialized is false, so repeated calls from
		''' constructors and Schema neither rebuild nor re-register. Columns are added in a fixed
		''' order: PK_MotivoAbate 0, Descricao 1, CreatedOn 2, CreatedBy 3, ModifiedOn 4, ModifiedBy
		''' 5, DeletedOn 6, DeletedBy 7. The Column properties at the end index by these positions,
		''' so inserting or reordering a column here shifts what they return.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_MotivoAbate", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPKMotivoAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Marked as a non-nullable auto-increment primary key, so its value is expected to
				' come from the database rather than from Insert, which never sets it.
				colvarPKMotivoAbate.ColumnName = "PK_MotivoAbate"
				colvarPKMotivoAbate.DataType = DbType.Int32
				colvarPKMotivoAbate.MaxLength = 0
				colvarPKMotivoAbate.AutoIncrement = true
				colvarPKMotivoAbate.IsNullable = false
				colvarPKMotivoAbate.IsPrimaryKey = true
				colvarPKMotivoAbate.IsForeignKey = false
				colvarPKMotivoAbate.IsReadOnly = false
				
				schema.Columns.Add(colvarPKMotivoAbate)
				
				Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDescricao.ColumnName = "Descricao"
				' AnsiString with MaxLength 255 describes a non-Unicode text column holding at
				' most 255 characters.
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = false
				colvarDescricao.IsNullable = true
				colvarDescricao.IsPrimaryKey = false
				colvarDescricao.IsForeignKey = false
				colvarDescricao.IsReadOnly = false
				
				schema.Columns.Add(colvarDescricao)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
				schema.Columns.Add(colvarDeletedBy)
				
				' The schema is cached before registration. Registering under the table name lets
				' provider-level queries resolve "I_MotivoAbate" to this schema.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_MotivoAbate",schema)
			End If
		End Sub
		
		#End Region
		
		#Region "Props"
		  
		''' <summary>
		''' In Update this value selects which row is overwritten.
		''' </summary>
		<XmlAttribute("PK_MotivoAbate")> _
		Public Property PK_MotivoAbate As Integer
			Get
				Return GetColumnValue(Of Integer)(I_MotivoAbate.Columns.PK_MotivoAbate)
			End Get
			Set(value As Integer)
				SetColumnValue(I_MotivoAbate.Columns.PK_MotivoAbate, value)
			End Set
		End Property
		  
		<XmlAttribute("Descricao")> _
		Public Property Descricao As String
			Get
				Return GetColumnValue(Of String)(I_MotivoAbate.Columns.Descricao)
			End Get
			Set(value As String)
				SetColumnValue(I_MotivoAbate.Columns.Descricao, value)
			End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' A null column is reported as 1 January 1900 rather than Nothing, so this getter
				' cannot tell a null from a stored 1900-01-01. CreatedOnHasValue makes that
				' distinction.
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.CreatedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(I_MotivoAbate.Columns.CreatedOn, value)
			End Set
		End Property

		''' <summary>
		''' Excluded from XML so only the date attribute is serialized. The getter is True exactly
		''' when the column holds a date.
		''' </summary>
		<XmlIgnore()>
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.CreatedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(value As Boolean)
				' False clears the column to Nothing. True on a null column writes the 1900-01-01
				' placeholder. True on a column that already holds a date leaves that date
				' untouched.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.CreatedOn)
				If Not value Then
					SetColumnValue(I_MotivoAbate.Columns.CreatedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(I_MotivoAbate.Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				Return GetColumnValue(Of String)(I_MotivoAbate.Columns.CreatedBy)
			End Get
			Set(value As String)
				SetColumnValue(I_MotivoAbate.Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' Same null-to-1900-01-01 mapping as CreatedOn; check ModifiedOnHasValue to detect
				' a real null.
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.ModifiedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(I_MotivoAbate.Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.ModifiedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(value As Boolean)
				' Same rules as CreatedOnHasValue: False nulls the column, and True fills only a
				' null with the 1900-01-01 placeholder.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(I_MotivoAbate.Columns.ModifiedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(I_MotivoAbate.Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(I_MotivoAbate.Columns.ModifiedBy)
			End Get
			Set(value As String)
				SetColumnValue(I_MotivoAbate.Columns.ModifiedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn As DateTime
			Get
				' Same null-to-1900-01-01 mapping; DeletedOnHasValue reports whether a date is
				' actually stored.
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.DeletedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return result.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(I_MotivoAbate.Columns.DeletedOn, value)
			End Set
		End Property

		<XmlIgnore()>
		Public Property DeletedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.DeletedOn).HasValue Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(value As Boolean)
				' False nulls DeletedOn, and True fills only a null with the placeholder date.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(I_MotivoAbate.Columns.DeletedOn)
				If Not value Then
					SetColumnValue(I_MotivoAbate.Columns.DeletedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(I_MotivoAbate.Columns.DeletedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy As String
			Get
				Return GetColumnValue(Of String)(I_MotivoAbate.Columns.DeletedBy)
			End Get
			Set(value As String)
				SetColumnValue(I_MotivoAbate.Columns.DeletedBy, value)
			End Set
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Column-name keys for GetColumnValue and SetColumnValue; each string must match a
		''' ColumnName set in GetTableSchema or the property reads the wrong slot.
		''' </summary>
		Public Structure Columns
			
			 Dim x As Integer
			 Shared PK_MotivoAbate As String = "PK_MotivoAbate"
			 Shared Descricao As String = "Descricao"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared ModifiedBy As String = "ModifiedBy"
			 Shared DeletedOn As String = "DeletedOn"
			 Shared DeletedBy As String = "DeletedBy"
			
		End Structure
		#End Region
		
		#Region "Shared Insert Helper"
		'''<summary>
		'''Inserts a record, can be used with the Object Data Source
		'''</summary>
		Public Shared Sub Insert(varDescricao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' The parameterless constructor marks the instance new, so Save inserts. The date
			' parameters are non-nullable DateTime values, so every date column is written with a
			' value and none can be left null through this helper.
			Dim item As I_MotivoAbate = New I_MotivoAbate()
			
			item.Descricao = varDescricao
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		    ' Save receives the acting user's name: the request user when an ASP.NET context
		    ' exists, otherwise the current thread principal's identity.
		    If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		#End Region
	
		#Region "Shared Update Helper"
		'''<summary>
		'''Updates a record, can be used with the Object Data Source
		'''</summary>
		Public Shared Sub Update(varPK_MotivoAbate As Integer,varDescricao As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' The row is not loaded first. A fresh instance is filled with all eight values, so
			' every column, including the created and deleted fields, is overwritten with what the
			' caller passes.
			Dim item As I_MotivoAbate = New I_MotivoAbate()
			
				item.PK_MotivoAbate = varPK_MotivoAbate
				
				item.Descricao = varDescricao
				
				item.CreatedOn = varCreatedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedOn = varModifiedOn
				
				item.ModifiedBy = varModifiedBy
				
				item.DeletedOn = varDeletedOn
				
				item.DeletedBy = varDeletedBy
				
			' Clearing IsNew makes Save treat the record as existing instead of inserting it,
			' which is why PK_MotivoAbate is set above to identify the row.
			item.IsNew = false
			
		    If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		#End Region
	
		#Region "Columns"
		
		''' <summary>
		''' Index 0 matches the first column added in GetTableSchema, and reading through Schema
		''' builds the schema if needed.
		''' </summary>
		Public Shared ReadOnly Property PK_MotivoAbateColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Index 7 is the last column added, DeletedBy.
				Return Schema.Columns(7)
			End Get
		End Property
		
		#End Region	
	End Class
End Namespace
