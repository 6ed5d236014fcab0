' Maps one row of the I_Destaques table in the "Inventario" data provider to a SubSonic active
' record, with typed properties over the row's eleven columns. Each constructor first builds or
' reuses the shared table schema, then sets defaults or loads a row, so the schema always exists
' before any column value is read or written. GetTableSchema builds the schema once, stores it in
' BaseSchema and registers it with the provider, and Schema, CreateQuery and the typed column
' accessors all read that shared object. The nullable date and Boolean columns appear as plain
' values with a fallback, and a paired HasValue property controls whether they are null. The
' shared Insert and Update helpers fill a fresh record and save it under the current user's name.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Destaques table.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_Destaques
		Inherits ActiveRecord(Of I_Destaques)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a blank record: the schema must be in place before SetDefaults runs, and MarkNew
		''' makes a later Save treat the record as a new row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Unlike the default constructor, this never calls SetDefaults; when useDatabaseDefaults
		''' is True it calls ForceDefaults instead, and when False it sets no defaults at all before
		''' marking the record new.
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
		''' Loads an existing row by primary key; there is no MarkNew here, so the record starts in
		''' the state LoadByKey leaves it in.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row matched by one column/value pair, such as ("Titulo", "x"), with the same
		''' schema-then-defaults order as the key constructor.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		''' <summary>
		''' Lazy accessor: static members such as CreateQuery and the typed columns can run before
		''' any instance is built, so a missing BaseSchema is built on demand here.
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
		''' The IsSchemaInitialized guard makes repeated calls from every constructor cheap, and the
		''' schema is built and registered with the provider only once.
		''' </summary>
		Private Shared Sub GetTableSchema()			
			If Not IsSchemaInitialized Then
				'Schema declaration
					Dim tbl As TableSchema.Table = New TableSchema.Table("I_Destaques", TableType.Table, DataService.GetInstance("Inventario"))
				tbl.Columns = new TableSchema.TableColumnCollection()
								tbl.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_Destaques As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				' The key is auto-incremented by the database, so new records leave it unset and
				' Insert never assigns it.
				colvarPK_Destaques.ColumnName = "PK_Destaques"
				colvarPK_Destaques.DataType = DbType.Int32
				colvarPK_Destaques.MaxLength = 0
				colvarPK_Destaques.AutoIncrement = true
				colvarPK_Destaques.IsNullable = false
				colvarPK_Destaques.IsPrimaryKey = true
				colvarPK_Destaques.IsForeignKey = false
				colvarPK_Destaques.IsReadOnly = false
				
					tbl.Columns.Add(colvarPK_Destaques)
				
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = false
				colvarData.IsNullable = true
				colvarData.IsPrimaryKey = false
				colvarData.IsForeignKey = false
				colvarData.IsReadOnly = false
				
					tbl.Columns.Add(colvarData)
				
				Dim colvarTitulo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarTitulo.ColumnName = "Titulo"
				colvarTitulo.DataType = DbType.AnsiString
				colvarTitulo.MaxLength = 255
				colvarTitulo.AutoIncrement = false
				colvarTitulo.IsNullable = true
				colvarTitulo.IsPrimaryKey = false
				colvarTitulo.IsForeignKey = false
				colvarTitulo.IsReadOnly = false
				
					tbl.Columns.Add(colvarTitulo)
				
				Dim colvarConteudo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarConteudo.ColumnName = "Conteudo"
				colvarConteudo.DataType = DbType.AnsiString
				' Integer.MaxValue gives this text column no practical length limit, while Titulo
				' is capped at 255 and the user-name columns at 250.
				colvarConteudo.MaxLength = Integer.MaxValue
				colvarConteudo.AutoIncrement = false
				colvarConteudo.IsNullable = true
				colvarConteudo.IsPrimaryKey = false
				colvarConteudo.IsForeignKey = false
				colvarConteudo.IsReadOnly = false
				
					tbl.Columns.Add(colvarConteudo)
				
				Dim colvarMostrar As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarMostrar.ColumnName = "Mostrar"
				colvarMostrar.DataType = DbType.Boolean
				colvarMostrar.MaxLength = 0
				colvarMostrar.AutoIncrement = false
				colvarMostrar.IsNullable = true
				colvarMostrar.IsPrimaryKey = false
				colvarMostrar.IsForeignKey = false
				colvarMostrar.IsReadOnly = false
				
					tbl.Columns.Add(colvarMostrar)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
					tbl.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
					tbl.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
					tbl.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
					tbl.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
					tbl.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
					tbl.Columns.Add(colvarDeletedBy)
				
				' BaseSchema is assigned before registration, so Schema sees a built table even if
				' AddSchema throws.
				BaseSchema = tbl
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Destaques",tbl)
			End If
		End Sub
		
		''' <summary>
		''' Each call returns a new Query over the shared schema; callers add their own conditions
		''' to it.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		  <XmlAttribute("PK_Destaques")> _
		Public Property PK_Destaques As Integer
			Get
				' No null fallback here: the key column is not nullable, and a record not yet
				' saved keeps whatever value the base class holds.
				Return GetColumnValue(Of Integer)(Columns.PK_Destaques)
			End Get
			Set
				SetColumnValue(Columns.PK_Destaques, value)
			End Set
		End Property
		  <XmlAttribute("Data")> _
		Public Property Data As DateTime
			Get
				Dim resultValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				' A null Data reads as 1 Jan 1900, so reading a null value and writing it back
				' through this setter stores that date, not null; check DataHasValue to tell the
				' cases apart.
				Return If(resultValue Is Nothing, New DateTime(1900, 1, 1), resultValue)
			End Get
			Set
				SetColumnValue(Columns.Data, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DataHasValue() As Boolean
			Get
				' True only when the stored value is not null; the 1900 fallback in Data never
				' counts as a value.
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) IsNot Nothing, True, False)
			End Get
			Set
				Dim t = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				' False always writes null; True writes 1 Jan 1900 only when the column is null,
				' and leaves an existing date untouched. For example, a stored date of 5 Mar 2020
				' with True assigned stays 5 Mar 2020, while a null becomes 1 Jan 1900.
				If(value = False) Then SetColumnValue(Columns.Data, Nothing) Else If(value And t Is Nothing) Then SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
			End Set
		End Property
		  <XmlAttribute("Titulo")> _
		Public Property Titulo As String
			Get
				Return GetColumnValue(Of String)(Columns.Titulo)
			End Get
			Set
				SetColumnValue(Columns.Titulo, value)
			End Set
		End Property
		  <XmlAttribute("Conteudo")> _
		Public Property Conteudo As String
			Get
				Return GetColumnValue(Of String)(Columns.Conteudo)
			End Get
			Set
				SetColumnValue(Columns.Conteudo, value)
			End Set
		End Property
		  <XmlAttribute("Mostrar")> _
		Public Property Mostrar As Boolean
			Get
				Dim resultValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Mostrar)
				' A null Mostrar reads as False, the same as a stored False; MostrarHasValue
				' separates the two.
				Return If(resultValue Is Nothing, False, resultValue)
			End Get
			Set
				SetColumnValue(Columns.Mostrar, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property MostrarHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of Boolean))(Columns.Mostrar) IsNot Nothing, True, False)
			End Get
			Set
				Dim t = GetColumnValue(Of Nullable(Of Boolean))(Columns.Mostrar)
				' Setting True on a null column stores False, so the column becomes non-null
				' without changing what Mostrar reads.
				If(value = False) Then SetColumnValue(Columns.Mostrar, Nothing) Else If(value And t Is Nothing) Then SetColumnValue(Columns.Mostrar, False)
			End Set
		End Property
		  <XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim resultValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				' Same 1 Jan 1900 fallback as Data; CreatedOnHasValue, ModifiedOnHasValue and
				' DeletedOnHasValue follow the same null rules as DataHasValue.
				Return If(resultValue Is Nothing, New DateTime(1900, 1, 1), resultValue)
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing, True, False)
			End Get
			Set
				Dim t = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If(value = False) Then SetColumnValue(Columns.CreatedOn, Nothing) Else If(value And t Is Nothing) Then SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
				Dim resultValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				Return If(resultValue Is Nothing, New DateTime(1900, 1, 1), resultValue)
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing, True, False)
			End Get
			Set
				Dim t = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If(value = False) Then SetColumnValue(Columns.ModifiedOn, Nothing) Else If(value And t Is Nothing) Then SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
				Dim resultValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				Return If(resultValue Is Nothing, New DateTime(1900, 1, 1), resultValue)
			End Get
			Set
				SetColumnValue(Columns.DeletedOn, value)
			End Set
		End Property
		<XmlIgnore()> _
		Public Property DeletedOnHasValue() As Boolean
			Get
				Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing, True, False)
			End Get
			Set
				Dim t = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
				If(value = False) Then SetColumnValue(Columns.DeletedOn, Nothing) Else If(value And t Is Nothing) Then SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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
		
		#Region "Helpers"
        
        ''' <summary>
        ''' Every argument goes through the typed setters, which take non-nullable DateTime and
        ''' Boolean values, so a row inserted this way always has those columns non-null. The key is
        ''' left for the database to generate.
        ''' </summary>
        Public Shared Sub Insert(ByVal varData As DateTime,ByVal varTitulo As String,ByVal varConteudo As String,ByVal varMostrar As Boolean,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			Dim item As New I_Destaques()
			
			item.Data = varData
			item.Titulo = varTitulo
			item.Conteudo = varConteudo
			item.Mostrar = varMostrar
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy
			item.DeletedOn = varDeletedOn
			item.DeletedBy = varDeletedBy
		
	        ' Outside a web request there is no HttpContext, so the name passed to Save comes from
	        ' the thread's principal instead.
	        If HttpContext.Current IsNot Nothing Then
	            item.Save(HttpContext.Current.User.Identity.Name)
			Else
	            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)		
	        End If
        End Sub
        
        ''' <summary>
        ''' Builds a fresh record, not one loaded from the database, so every column including
        ''' CreatedOn and CreatedBy is overwritten with the passed values for the row whose key is
        ''' varPK_Destaques.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Destaques As Integer,ByVal varData As DateTime,ByVal varTitulo As String,ByVal varConteudo As String,ByVal varMostrar As Boolean,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
			Dim item As New I_Destaques()
			
				item.PK_Destaques = varPK_Destaques
				item.Data = varData
				item.Titulo = varTitulo
				item.Conteudo = varConteudo
				item.Mostrar = varMostrar
				item.CreatedOn = varCreatedOn
				item.CreatedBy = varCreatedBy
				item.ModifiedOn = varModifiedOn
				item.ModifiedBy = varModifiedBy
				item.DeletedOn = varDeletedOn
				item.DeletedBy = varDeletedBy
			' Without this the record would still be new after the constructor's MarkNew, and Save
			' would not treat it as an existing row keyed by varPK_Destaques.
			item.IsNew = false
			
	        If HttpContext.Current IsNot Nothing Then
	            item.Save(HttpContext.Current.User.Identity.Name)
			Else
	            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)		
			End If
        End Sub
	
		
		#End Region
		
		#Region "Typed Columns"
		
		Public Shared ReadOnly Property PK_DestaquesColumn() As TableSchema.TableColumn
			Get
				' These indexes depend on the order in which GetTableSchema adds columns, so
				' reordering those Add calls shifts which column each accessor returns.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property TituloColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property ConteudoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property MostrarColumn() As TableSchema.TableColumn
			Get
				' Index 4 is Mostrar because it is the fifth column added, after PK_Destaques,
				' Data, Titulo and Conteudo.
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				' Index 10 is the last of the eleven columns added, so any new column must be
				' appended after DeletedBy to keep these indexes valid.
				Return Schema.Columns(10)
			End Get
		End Property
		
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings the typed properties pass to GetColumnValue and
		''' SetColumnValue. Each must match a ColumnName set in GetTableSchema, or lookups for that
		''' property fail.
		''' </summary>
		Public Structure Columns
			
			 ''' <summary>
			 ''' A Visual Basic structure must declare at least one instance field, and every other
			 ''' member here is Shared.
			 ''' </summary>
			 Public Placeholder As Integer
			 Shared PK_Destaques As String = "PK_Destaques"
			 Shared Data As String = "Data"
			 Shared Titulo As String = "Titulo"
			 Shared Conteudo As String = "Conteudo"
			 Shared Mostrar As String = "Mostrar"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared ModifiedBy As String = "ModifiedBy"
			 Shared DeletedOn As String = "DeletedOn"
			 Shared DeletedBy As String = "DeletedBy"
			
		End Structure
		#End Region
		
End Class
End Namespace
