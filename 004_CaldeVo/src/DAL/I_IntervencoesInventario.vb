' Maps one row of the I_IntervencoesInventario table in the Inventario data provider to a SubSonic
' ActiveRecord. Each row holds an Fk_PlanoManutIntervencoes key, an Fk_Inventario key, and
' creation, modification and deletion audit fields. The table schema is built once, kept in the
' shared BaseSchema and registered with the provider. The constructors, Schema, CreateQuery and
' the typed column accessors all go through it, so the schema exists before any column value is
' read or written. Properties read and write values by the names in the Columns structure. The
' shared Insert and Update methods fill a new instance from their arguments and save it under the
' current user's name.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
#Region "Table Struct"
	''' <summary>
	''' Marked Serializable so instances can be serialized; under XmlSerializer each column property
	''' with an XmlAttribute mark becomes an attribute, while the HasValue flags are excluded.
	''' </summary>
	<Serializable()> _
	Public Class I_IntervencoesInventario
		Inherits ActiveRecord(Of I_IntervencoesInventario)
#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Creates a new, unsaved record. SetSQLProps makes sure the shared schema exists before
		''' SetDefaults fills column defaults, and MarkNew makes the next Save an insert.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is True, ForceDefaults applies the defaults instead; when
		''' False, no defaults are applied at all, unlike the parameterless constructor.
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
		''' Schema and defaults are prepared before LoadByKey reads the row whose primary key equals
		''' keyID; unlike the new-record constructors, this one does not call MarkNew.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Same order as the key constructor, but the row is chosen by matching columnName against
		''' columnValue through LoadByParam; columnName should be one of the names in Columns.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared entry point called by every constructor and by Schema; the schema is only built
		''' while IsSchemaInitialized is false.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
#End Region
		
#Region "Schema and Query Accessor"
		''' <summary>
		''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
		''' typed column properties work before any instance exists.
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
		''' Builds the column list once, guarded by IsSchemaInitialized. The order in which columns
		''' are added fixes their positions, from 0 for PK_IntervencoesInventario to 8 for
		''' DeletedBy. The typed column properties below index by those numbers, so reordering or
		''' inserting a column here shifts them.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_IntervencoesInventario", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = new TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_IntervencoesInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Identity primary key: AutoIncrement means the database supplies the value on
				' insert, which is why Insert never sets it.
				colvarPK_IntervencoesInventario.ColumnName = "PK_IntervencoesInventario"
				colvarPK_IntervencoesInventario.DataType = DbType.Int32
				colvarPK_IntervencoesInventario.MaxLength = 0
				colvarPK_IntervencoesInventario.AutoIncrement = true
				colvarPK_IntervencoesInventario.IsNullable = false
				colvarPK_IntervencoesInventario.IsPrimaryKey = true
				colvarPK_IntervencoesInventario.IsForeignKey = false
				colvarPK_IntervencoesInventario.IsReadOnly = false
				schema.Columns.Add(colvarPK_IntervencoesInventario)
				
				Dim colvarFk_PlanoManutIntervencoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Both key columns are nullable Int32 and neither is flagged as a foreign key, so
				' the schema carries no relation to other tables.
				colvarFk_PlanoManutIntervencoes.ColumnName = "Fk_PlanoManutIntervencoes"
				colvarFk_PlanoManutIntervencoes.DataType = DbType.Int32
				colvarFk_PlanoManutIntervencoes.MaxLength = 0
				colvarFk_PlanoManutIntervencoes.AutoIncrement = false
				colvarFk_PlanoManutIntervencoes.IsNullable = true
				colvarFk_PlanoManutIntervencoes.IsPrimaryKey = false
				colvarFk_PlanoManutIntervencoes.IsForeignKey = false
				colvarFk_PlanoManutIntervencoes.IsReadOnly = false
				schema.Columns.Add(colvarFk_PlanoManutIntervencoes)
				
				Dim colvarFk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFk_Inventario.ColumnName = "Fk_Inventario"
				colvarFk_Inventario.DataType = DbType.Int32
				colvarFk_Inventario.MaxLength = 0
				colvarFk_Inventario.AutoIncrement = false
				colvarFk_Inventario.IsNullable = true
				colvarFk_Inventario.IsPrimaryKey = false
				colvarFk_Inventario.IsForeignKey = false
				colvarFk_Inventario.IsReadOnly = false
				schema.Columns.Add(colvarFk_Inventario)
				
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
				' AnsiString with MaxLength 250 describes a non-Unicode text column of at most 250
				' characters; ModifiedBy and DeletedBy use the same settings.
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
				
				' The schema is stored in BaseSchema before it is registered, so the Schema
				' property returns it from then on, and queries through the provider can find the
				' table by name.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_IntervencoesInventario",schema)
			End If
		End Sub
		
		''' <summary>
		''' Reading Schema here builds the schema if needed, so the new Query is bound to the
		''' table's column list.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
#End Region
		
#Region "Props"
		
		''' <summary>
		''' The key column is not nullable, so its value is read directly as Integer.
		''' </summary>
		<XmlAttribute("PK_IntervencoesInventario")> _
		Public Property PK_IntervencoesInventario() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_IntervencoesInventario)
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.PK_IntervencoesInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' A NULL column reads as 0, so 0 cannot be told apart from a missing key; use
		''' Fk_PlanoManutIntervencoesHasValue for that. The setter always stores a value, never
		''' NULL.
		''' </summary>
		<XmlAttribute("Fk_PlanoManutIntervencoes")> _
		Public Property Fk_PlanoManutIntervencoes() As Integer
			Get
				Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_PlanoManutIntervencoes)
				If colValue.HasValue = False Then
					Return 0
				Else
					Return colValue.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_PlanoManutIntervencoes, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting False writes NULL. Setting True writes 0 only when the column is currently NULL
		''' and otherwise leaves the stored value alone. For example, with the column NULL, setting
		''' True stores 0, and the getter then reports True.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_PlanoManutIntervencoesHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.Fk_PlanoManutIntervencoes).HasValue
			End Get
			Set(value As Boolean)
				Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_PlanoManutIntervencoes)
				If value = False Then
					SetColumnValue(Columns.Fk_PlanoManutIntervencoes, Nothing)
				ElseIf value = True And colValue.HasValue = False Then
					SetColumnValue(Columns.Fk_PlanoManutIntervencoes, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' Same NULL-to-0 mapping as Fk_PlanoManutIntervencoes; pair it with Fk_InventarioHasValue
		''' to detect a missing value.
		''' </summary>
		<XmlAttribute("Fk_Inventario")> _
		Public Property Fk_Inventario() As Integer
			Get
				Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
				If colValue.HasValue = False Then
					Return 0
				Else
					Return colValue.Value
				End If
			End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_Inventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Example: with Fk_Inventario = 42, setting True keeps 42; setting False clears it to
		''' NULL, after which Fk_Inventario reads 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_InventarioHasValue() As Boolean
			Get
				Return GetColumnValue(Of Integer?)(Columns.Fk_Inventario).HasValue
			End Get
			Set(value As Boolean)
				Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Inventario)
				If value = False Then
					SetColumnValue(Columns.Fk_Inventario, Nothing)
				ElseIf value = True And colValue.HasValue = False Then
					SetColumnValue(Columns.Fk_Inventario, 0)
				End If
			End Set
		End Property
		
		''' <summary>
		''' A NULL date reads as the 1/1/1900 placeholder rather than DateTime.MinValue, so callers
		''' comparing dates should check CreatedOnHasValue first.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If colValue.HasValue = False Then
					Return #1/1/1900#
				Else
					Return colValue.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a NULL column stores the same 1/1/1900 placeholder the getter returns,
		''' so the reported date stays the same while HasValue becomes True.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
			End Get
			Set(value As Boolean)
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value = True And colValue.HasValue = False Then
					SetColumnValue(Columns.CreatedOn, #1/1/1900#)
				End If
			End Set
		End Property
		
		''' <summary>
		''' String columns have no HasValue companion property.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' Same NULL-to-1/1/1900 mapping as CreatedOn, checked with ModifiedOnHasValue.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If colValue.HasValue = False Then
					Return #1/1/1900#
				Else
					Return colValue.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
			End Get
			Set(value As Boolean)
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value = True And colValue.HasValue = False Then
					SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		
		''' <summary>
		''' Same NULL-to-1/1/1900 mapping, with DeletedOnHasValue as its companion.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If colValue.HasValue = False Then
					Return #1/1/1900#
				Else
					Return colValue.Value
				End If
			End Get
			Set(value As DateTime)
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
			End Get
			Set(value As Boolean)
				Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
				If value = False Then
					SetColumnValue(Columns.DeletedOn, Nothing)
				ElseIf value = True And colValue.HasValue = False Then
					SetColumnValue(Columns.DeletedOn, #1/1/1900#)
				End If
			End Set
		End Property
		
		<XmlAttribute("DeletedBy")> _
		Public Property DeletedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.DeletedBy)
			End Get
			Set(value As String)
				SetColumnValue(Columns.DeletedBy, value)
			End Set
		End Property
		
#End Region
		
		
		
#Region "ForeignKey Properties"
		
#End Region
		
		
#Region "Many To Many Helpers"
	
#End Region
		
#Region "ObjectDataSource support"
		
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(varFk_PlanoManutIntervencoes As Integer,varFk_Inventario As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' Every nullable column is written through a non-nullable parameter, so this method
			' stores 0 or a date rather than NULL. For example, passing 0 for varFk_Inventario
			' writes 0, not NULL. The primary key is left to the database.
			Dim item As I_IntervencoesInventario = New I_IntervencoesInventario()
			
			item.Fk_PlanoManutIntervencoes = varFk_PlanoManutIntervencoes
			
			item.Fk_Inventario = varFk_Inventario
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		
			' Save receives the web request user's name when running under ASP.NET, and the thread
			' principal's name otherwise.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(varPK_IntervencoesInventario As Integer,varFk_PlanoManutIntervencoes As Integer,varFk_Inventario As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			' A fresh instance is filled from the arguments rather than loaded from the database,
			' so every column, the audit fields included, is overwritten with the values passed
			' in.
			Dim item As I_IntervencoesInventario = New I_IntervencoesInventario()
			
				item.PK_IntervencoesInventario = varPK_IntervencoesInventario
			
				item.Fk_PlanoManutIntervencoes = varFk_PlanoManutIntervencoes
			
				item.Fk_Inventario = varFk_Inventario
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
			' Clearing IsNew after the assignments makes Save issue an update keyed on
			' varPK_IntervencoesInventario instead of an insert.
			item.IsNew = false
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
#End Region
		
#Region "Typed Columns"
		
		''' <summary>
		''' Index 0 matches the first column added in GetTableSchema; each typed column property
		''' depends on that add order.
		''' </summary>
		Public Shared ReadOnly Property PK_IntervencoesInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_PlanoManutIntervencoesColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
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
		
		''' <summary>
		''' Index 8 is the last column added, DeletedBy.
		''' </summary>
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
#End Region

#Region "Helpers"
		

		
#End Region
		
		
#Region "Columns Struct"
		''' <summary>
		''' Shared column-name constants used by the properties with GetColumnValue and
		''' SetColumnValue, and usable with LoadByParam or query conditions, so each name is written
		''' once.
		''' </summary>
		Public Structure Columns
		
			Public x as Integer
			
			Public Shared PK_IntervencoesInventario As String = "PK_IntervencoesInventario"
			Public Shared Fk_PlanoManutIntervencoes As String = "Fk_PlanoManutIntervencoes"
			Public Shared Fk_Inventario As String = "Fk_Inventario"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
			
		End Structure
		
#End Region
	End Class
#End Region
End Namespace
