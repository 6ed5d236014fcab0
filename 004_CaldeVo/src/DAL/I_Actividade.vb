' Maps one row of the dbo.I_Actividade table in the "Inventario" data service to a SubSonic
' ActiveRecord object. A shared table schema is built once by GetTableSchema, stored in BaseSchema
' and registered with the provider, and every constructor triggers that build first. The typed
' properties then read and write row values through GetColumnValue and SetColumnValue, keyed by
' the names in the Columns structure. Nullable columns surface as plain values with a fallback (0
' or 1 January 1900), plus a companion HasValue property that reports or clears the null. The
' shared Insert and Update methods build an instance from arguments and save it under the current
' user's name.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Xml.Serialization


Namespace DAL
 '''<summary>
    ''' A class which represents the I_Actividade table in the Inventario Database.
    '''</summary>
    <Serializable> _
Public Class I_Actividade
    Inherits ActiveRecord(Of I_Actividade)
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Builds a blank record in three steps: the schema first, then the class defaults, then
    ''' MarkNew so that a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps
        InitSetDefaults
        MarkNew
    End Sub
    
    ''' <summary>
    ''' Blank-record constructor that skips SetDefaults. ForceDefaults runs only when
    ''' useDatabaseDefaults is True, so New(False) gets neither kind of default. It still ends in
    ''' MarkNew, so Save inserts.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps
        If useDatabaseDefaults = True Then
            ForceDefaults
        End If
        MarkNew
    End Sub
    
    ''' <summary>
    ''' Three of the four constructors call this; New(Boolean) is the one that leaves it out.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults
    End Sub
    
    ''' <summary>
    ''' Loads an existing row by primary key value after applying defaults. Unlike the blank
    ''' constructors, it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps
        InitSetDefaults
        LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Loads the row where columnName equals columnValue. columnName is a database column name,
    ''' such as the strings held in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps
        InitSetDefaults
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Every constructor calls this first, so the shared schema exists before defaults or loading
    ''' touch any column value.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema
    End Sub
    
#End Region
    
#Region "Schema and Query Accessor"
    
    ''' <summary>
    ''' Builds the schema lazily on first access. Because of this, shared members such as
    ''' CreateQuery and the *Column properties work before any instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If (BaseSchema Is Nothing) Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
    
    ''' <summary>
    ''' The body runs only while IsSchemaInitialized is False, so repeated constructor calls reuse
    ''' one shared table definition.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tbl As TableSchema.Table = New TableSchema.Table("I_Actividade", TableType.Table, DataService.GetInstance("Inventario"))
            tbl.Columns = New TableSchema.TableColumnCollection()
            tbl.SchemaName = "dbo"
            
            'columns
            Dim colvarPk_Actividades As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarPk_Actividades.ColumnName = "Pk_Actividades"
            colvarPk_Actividades.DataType = DbType.Int32
            colvarPk_Actividades.MaxLength = 0
            ' The primary key is auto-incremented, so the database supplies its value on insert;
            ' this is why Insert takes no key argument.
            colvarPk_Actividades.AutoIncrement = True
            colvarPk_Actividades.IsNullable = False
            colvarPk_Actividades.IsPrimaryKey = True
            colvarPk_Actividades.IsForeignKey = False
            colvarPk_Actividades.IsReadOnly = False
            tbl.Columns.Add(colvarPk_Actividades)
            
            Dim colvarActividade As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarActividade.ColumnName = "Actividade"
            colvarActividade.DataType = DbType.Int32
            colvarActividade.MaxLength = 0
            colvarActividade.AutoIncrement = False
            colvarActividade.IsNullable = True
            colvarActividade.IsPrimaryKey = False
            colvarActividade.IsForeignKey = False
            colvarActividade.IsReadOnly = False
            tbl.Columns.Add(colvarActividade)
            
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedOn)
            
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedOn)
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.String
            ' CreatedBy and ModifiedBy are declared as Unicode strings of at most 250 characters;
            ' every other column here uses MaxLength 0.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.String
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedBy)
            
            ' The Schema property tests BaseSchema, so once it is set here, Schema stops calling
            ' SetSQLProps.
            BaseSchema = tbl
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Actividade", tbl)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a Query bound to this table. Reading Schema first builds the definition if no
    ''' instance has done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    
#End Region
    
#Region "Props"
    
  
    <XmlAttribute("Pk_Actividades")> _
    Public Property Pk_Actividades() As Integer
      Get
        ' The key column is declared not nullable, so it is read directly as Integer and has no
        ' HasValue companion.
        Return GetColumnValue(Of Integer)(Columns.Pk_Actividades)
      End Get
      Set
        SetColumnValue(Columns.Pk_Actividades, value)
        End Set
    End Property
  
    <XmlAttribute("Actividade")> _
    Public Property Actividade() As Integer
      Get
            ' A null Actividade reads back as 0. Callers that must tell a null apart from a stored
            ' 0 need ActividadeHasValue.
            Dim varResult as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Actividade)
            If Not varResult.HasValue Then 
                Return 0
            Else 
                Return varResult.Value
            End If
      End Get
      Set
        SetColumnValue(Columns.Actividade, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ActividadeHasValue() As Boolean
    Get
        ' Returns True exactly when the underlying nullable value is set; the If expression is
        ' equivalent to HasValue itself.
        Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.Actividade).HasValue, True, False)
    End Get
    Set
        Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Actividade)
        ' Setting False stores Nothing. Setting True stores 0 only when the column is currently
        ' null, so an existing value such as 7 is kept. Reaching the ElseIf already implies that
        ' value is True.
        If Not value Then
            SetColumnValue(Columns.Actividade, Nothing) ' Just set to nothing and the property getter will handle the rest
        ElseIf value And Not temp.HasValue Then
            SetColumnValue(Columns.Actividade, 0) ' Set value to default for type, property getter will return value
        End If
    End Set
    End Property  
  
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
      Get
            ' A null date reads back as 1 January 1900, which cannot be told apart from a stored
            ' 1900-01-01. Use CreatedOnHasValue to distinguish the two.
            Dim varResult as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not varResult.HasValue Then 
                    Return #1/1/1900#
            Else 
                Return varResult.Value
            End If
      End Get
      Set
        SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
    Get
        Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue, True, False)
    End Get
    Set
        Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
        If Not value Then
            SetColumnValue(Columns.CreatedOn, Nothing) ' Just set to nothing and the property getter will handle the rest
        ElseIf value And Not temp.HasValue Then
            SetColumnValue(Columns.CreatedOn, #1/1/1900#) ' Set value to default for type, property getter will return value
        End If
    End Set
    End Property  
  
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
      Get
            ' ModifiedOn uses the same 1 January 1900 fallback, and its companion the same
            ' HasValue rules, as CreatedOn.
            Dim varResult as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not varResult.HasValue Then 
                    Return #1/1/1900#
            Else 
                Return varResult.Value
            End If
      End Get
      Set
        SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
    Get
        Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue, True, False)
    End Get
    Set
        Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
        If Not value Then
            SetColumnValue(Columns.ModifiedOn, Nothing) ' Just set to nothing and the property getter will handle the rest
        ElseIf value And Not temp.HasValue Then
            SetColumnValue(Columns.ModifiedOn, #1/1/1900#) ' Set value to default for type, property getter will return value
        End If
    End Set
    End Property  
  
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
      Get
        ' String columns get no fallback and no HasValue companion; the getter returns whatever
        ' GetColumnValue supplies.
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


  
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varActividade as Integer,varCreatedOn as DateTime,varModifiedOn as DateTime,varCreatedBy as String,varModifiedBy as String)
        ' The parameterless constructor applies defaults and marks the record new. Every non-key
        ' column is then set, and the key is left for the database to assign.
        Dim item As New I_Actividade()
        item.Actividade = varActividade
        ' The parameters are non-nullable, so this path always writes a value. Passing 0 or
        ' 1900-01-01 stores that value, not a null.
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedBy = varModifiedBy
        ' The user name passed to Save comes from the web request's user when running under
        ' ASP.NET. Otherwise it comes from the current thread's principal.
        if (System.Web.HttpContext.Current IsNot Nothing) then  
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPk_Actividades as Integer,varActividade as Integer,varCreatedOn as DateTime,varModifiedOn as DateTime,varCreatedBy as String,varModifiedBy as String)
        ' Starts from a fresh, unloaded instance, so the saved row takes all its values from the
        ' arguments rather than from what was stored.
        Dim item As New I_Actividade()
        item.Pk_Actividades = varPk_Actividades
        item.Actividade = varActividade
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedBy = varModifiedBy
        ' The constructor marked the item new; clearing IsNew makes Save update the row whose key
        ' is varPk_Actividades instead of inserting a new one.
        item.IsNew = False
        if (System.Web.HttpContext.Current IsNot Nothing) then 
           item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
           item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region

#Region "Columns Struct"
''' <summary>
''' Column-name keys used by the properties. Each string must equal the ColumnName set in
''' GetTableSchema.
''' </summary>
Public Structure Columns
	    ''' <summary>
	    ''' A Visual Basic structure needs at least one instance member, and every other member here
	    ''' is Shared.
	    ''' </summary>
	    Dim x As Integer
      Public Shared Pk_Actividades As String = "Pk_Actividades"
      Public Shared Actividade As String = "Actividade"
      Public Shared CreatedOn As String = "CreatedOn"
      Public Shared ModifiedOn As String = "ModifiedOn"
      Public Shared CreatedBy As String = "CreatedBy"
      Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
    
#End Region	
    
#Region "Columns Properties"
  
    ''' <summary>
    ''' Positional lookup: index 0 is Pk_Actividades only because it is the first column added in
    ''' GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property Pk_ActividadesColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(0)
      End Get
    End Property
    
  
    Public Shared ReadOnly Property ActividadeColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(1)
      End Get
    End Property
    
  
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(2)
      End Get
    End Property
    
  
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(3)
      End Get
    End Property
    
  
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
      Get
        Return Schema.Columns(4)
      End Get
    End Property
    
  
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
      Get
        ' ModifiedBy is index 5, the last of the six columns added.
        Return Schema.Columns(5)
      End Get
    End Property
    
#End Region

    
End Class
    
End Namespace
