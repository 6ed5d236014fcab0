' Maps one row of the I_AnoLog table, held in the Inventario data provider, onto a SubSonic active
' record with typed properties. The table schema is built on first use and registered with the
' provider, and every constructor and the Schema property trigger that build before any column is
' read. Nullable database columns surface as plain Boolean, DateTime and Integer values with fixed
' substitutes for NULL, while a paired HasValue property reads or clears the underlying NULL. The
' shared Insert and Update helpers fill a fresh instance and save it under the current web or
' thread user name.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL  
''' <summary>
''' This is an ActiveRecord class which wraps the I_AnoLog table.
''' </summary>
<Serializable()> _
Public Class I_AnoLog
    Inherits ActiveRecord(Of I_AnoLog)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Creates an unsaved record: the schema is ensured first, then SetDefaults runs through
    ''' InitSetDefaults, and MarkNew makes a later Save insert a row.
    ''' </summary>
    Public Sub New()
      SetSQLProps()
      InitSetDefaults()
      MarkNew()
    End Sub
    
    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults; ForceDefaults runs
    ''' only when the flag is True, and the record is still marked new.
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
    ''' Loads the row whose primary key equals keyID. Defaults are applied before the load, and the
    ''' instance is not marked new, so it is meant to represent an existing row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
      SetSQLProps()
	  InitSetDefaults()
      LoadByKey(keyID)
    End Sub
      
    ''' <summary>
    ''' Loads by matching columnName against columnValue; columnName should be one of the Columns
    ''' names, such as Columns.Fk_Ano.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Called from every constructor so that the shared schema exists before GetColumnValue or
    ''' SetColumnValue touches a column.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
      GetTableSchema()
    End Sub
    
#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Builds the schema on demand when BaseSchema is still Nothing, so shared callers such as
	''' CreateQuery and the typed column properties work before any instance exists.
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
    ''' The IsSchemaInitialized guard keeps the table definition from being rebuilt and registered
    ''' again on each construction. Columns are added in a fixed order, and the typed column
    ''' properties below rely on that order through their indexes 0 to 7.
    ''' </summary>
    Private Shared Sub GetTableSchema()           
        If Not IsSchemaInitialized Then            
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_AnoLog", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPk_AnoLog As New TableSchema.TableColumn(schema)
            colvarPk_AnoLog.ColumnName = "Pk_AnoLog"
            colvarPk_AnoLog.DataType = DbType.Int32
            colvarPk_AnoLog.MaxLength = 0
            ' The key is generated by the database and cannot be NULL, so the value set on a new
            ' record is not what identifies the saved row.
            colvarPk_AnoLog.AutoIncrement = True
            colvarPk_AnoLog.IsNullable = False
            colvarPk_AnoLog.IsPrimaryKey = True
            colvarPk_AnoLog.IsForeignKey = False
            colvarPk_AnoLog.IsReadOnly = False
            
            schema.Columns.Add(colvarPk_AnoLog)
            
            ' Every column after the key is nullable, which is why each value property below needs
            ' a substitute for NULL.
            Dim colvarEncerrado As New TableSchema.TableColumn(schema)
            colvarEncerrado.ColumnName = "Encerrado"
            colvarEncerrado.DataType = DbType.Boolean
            colvarEncerrado.MaxLength = 0
            colvarEncerrado.AutoIncrement = False
            colvarEncerrado.IsNullable = True
            colvarEncerrado.IsPrimaryKey = False
            colvarEncerrado.IsForeignKey = False
            colvarEncerrado.IsReadOnly = False
            
            schema.Columns.Add(colvarEncerrado)
            
            Dim colvarData As New TableSchema.TableColumn(schema)
            colvarData.ColumnName = "Data"
            colvarData.DataType = DbType.DateTime
            colvarData.MaxLength = 0
            colvarData.AutoIncrement = False
            colvarData.IsNullable = True
            colvarData.IsPrimaryKey = False
            colvarData.IsForeignKey = False
            colvarData.IsReadOnly = False
            
            schema.Columns.Add(colvarData)
            
            Dim colvarFk_Ano As New TableSchema.TableColumn(schema)
            colvarFk_Ano.ColumnName = "Fk_Ano"
            colvarFk_Ano.DataType = DbType.Int32
            colvarFk_Ano.MaxLength = 0
            colvarFk_Ano.AutoIncrement = False
            colvarFk_Ano.IsNullable = True
            colvarFk_Ano.IsPrimaryKey = False
            colvarFk_Ano.IsForeignKey = False
            colvarFk_Ano.IsReadOnly = False
            
            schema.Columns.Add(colvarFk_Ano)
            
            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            
            schema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' CreatedBy and ModifiedBy are non-Unicode strings limited to 50 characters.
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            
            schema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            
            schema.Columns.Add(colvarModifiedBy)
            
            ' BaseSchema is assigned before the provider registration so that Schema returns this
            ' table from now on.
            BaseSchema = schema
			'add this schema to the provider
			'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_AnoLog",schema)
        End If
    End Sub
    
#End Region    
    
#Region "Query Accessor"
	''' <summary>
	''' Returns a SubSonic query bound to this table's schema, which builds it first if necessary.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region

#Region ".Props"
    
		<XmlAttribute("Pk_AnoLog")> _
		Public Property Pk_AnoLog As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_AnoLog)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_AnoLog, value)
			End Set
		End Property
		
		<XmlAttribute("Encerrado")> _
		Public Property Encerrado As Boolean
			Get
				' A NULL column reads as False, so a stored False and NULL look the same here;
				' EncerradoHasValue tells them apart.
				Dim l = GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrado)
				If Not l.HasValue Then
					Return False
				Else
					Return l.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				SetColumnValue(Columns.Encerrado, Value)
			End Set
		End Property
		
		''' <summary>
		''' The getter reports whether the column holds a non-NULL value. The setter with False
		''' writes NULL; with True it writes False only when the column is NULL and leaves an
		''' existing value unchanged, so True on a stored True keeps True.
		''' </summary>
		<XmlIgnore()> _
		Public Property EncerradoHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrado) IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				Dim l = GetColumnValue(Of Nullable(Of Boolean))(Columns.Encerrado)

				If Not value Then
					SetColumnValue(Columns.Encerrado, Nothing)
				ElseIf value And Not l.HasValue Then
					SetColumnValue(Columns.Encerrado, False)
				End If

			End Set
		End Property
		
		<XmlAttribute("Data")> _
		Public Property Data As DateTime
			Get
				' NULL reads as 1 January 1900, so that date cannot be told apart from NULL
				' without DataHasValue.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				If Not l.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return l.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.Data, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property DataHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' False clears the column to NULL. True seeds 1 January 1900 only when the column
				' is empty, matching the substitute the getter returns.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)

				If Not value Then
					SetColumnValue(Columns.Data, Nothing)
				ElseIf value And Not l.HasValue Then
					SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
				End If

			End Set
		End Property
		
		<XmlAttribute("Fk_Ano")> _
		Public Property Fk_Ano As Integer
			Get
				' NULL reads as 0; the schema does not flag this column as a foreign key.
				Dim l = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)
				If Not l.HasValue Then
					Return 0
				Else
					Return l.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Ano, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_AnoHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano) IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' False writes NULL; True writes 0 only when the column is currently NULL.
				Dim l = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)

				If Not value Then
					SetColumnValue(Columns.Fk_Ano, Nothing)
				ElseIf value And Not l.HasValue Then
					SetColumnValue(Columns.Fk_Ano, 0)
				End If

			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				' Same NULL rule as Data: a missing creation time reads as 1 January 1900.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not l.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return l.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' Clearing writes NULL; setting True on an empty column stores the 1900 substitute
				' rather than a real time.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not l.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If

			End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy As String
			Get
				' String columns need no substitute: a NULL column comes back as whatever
				' GetColumnValue yields for String.
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, Value)
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				' A NULL modification time reads as 1 January 1900.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not l.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return l.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, Value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue As Boolean
			Get
				If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' False writes NULL; True seeds 1 January 1900 only when no value is stored.
				Dim l = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not l.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If

			End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, Value)
			End Set
		End Property
		
#End Region


#Region "ForeignKey Properties"


#End Region
		

#Region "Helpers"  
    ''' <summary>
    ''' Every argument is written through the non-nullable setters, so this helper cannot store NULL
    ''' in any column; the 1900 date or 0 passed back in is saved as a real value.
    ''' </summary>
    Public Shared Sub Insert( _
         varEncerrado As Boolean, _
         varData As DateTime, _
         varFk_Ano As Integer, _
         varCreatedOn As DateTime, _
         varCreatedBy As String, _
         varModifiedOn As DateTime, _
         varModifiedBy As String)

        ' The parameterless constructor marks the item new, so the Save below performs an insert.
        Dim item As New I_AnoLog()        
        
        item.Encerrado = varEncerrado
        
        item.Data = varData
        
        item.Fk_Ano = varFk_Ano
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
	
        ' The user name passed to Save comes from the web request's user when there is an HTTP
        ' context, otherwise from the thread's current principal.
        if System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

End Sub
	
    ''' <summary>
    ''' Overwrites every column of the row identified by varPk_AnoLog without reading it first, so
    ''' any column the caller does not know must still be supplied, or it is replaced.
    ''' </summary>
    Public Shared Sub Update( _
         varPk_AnoLog As Integer, _
         varEncerrado As Boolean, _
         varData As DateTime, _
         varFk_Ano As Integer, _
         varCreatedOn As DateTime, _
         varCreatedBy As String, _
         varModifiedOn As DateTime, _
         varModifiedBy As String)

	    ' A fresh instance is used instead of loading by key, so the values below come only from
	    ' the arguments.
	    Dim item As New I_AnoLog()
	    
			item.Pk_AnoLog = varPk_AnoLog
			
			item.Encerrado = varEncerrado
			
			item.Data = varData
			
			item.Fk_Ano = varFk_Ano
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
	    ' Clearing IsNew makes Save treat the record as an existing row keyed by Pk_AnoLog rather
	    ' than inserting a new one.
	    item.IsNew=false
	    
	    if System.Web.HttpContext.Current IsNot Nothing Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

	End Sub
	
#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each index matches the position at which GetTableSchema added the column; reordering the
    ''' columns there would silently shift these properties.
    ''' </summary>
    Public Shared ReadOnly Property Pk_AnoLogColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property EncerradoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_AnoColumn() As TableSchema.TableColumn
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

#End Region
    

#Region "Columns Struct"
	''' <summary>
	''' Holds the column names used by the property accessors; each string must equal the ColumnName
	''' given in GetTableSchema, or the lookup targets a different or missing column.
	''' </summary>
	Public Structure Columns
		
		Dim x As Integer
			
		Public Shared Pk_AnoLog As String = "Pk_AnoLog"   
		Public Shared Encerrado As String = "Encerrado"   
		Public Shared Data As String = "Data"   
		Public Shared Fk_Ano As String = "Fk_Ano"   
		Public Shared CreatedOn As String = "CreatedOn"   
		Public Shared CreatedBy As String = "CreatedBy"   
		Public Shared ModifiedOn As String = "ModifiedOn"   
		Public Shared ModifiedBy As String = "ModifiedBy"   
    End Structure

#End Region
End Class
End Namespace
