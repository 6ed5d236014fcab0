' Maps the dbo._NewModelPersistence table of the "Inventario" provider to a SubSonic ActiveRecord
' class, plus a matching list class. The table has a string primary key of up to 100 characters,
' an unbounded text Model column and two nullable timestamps. The shared table schema is built
' lazily the first time a constructor or the Schema property runs. Every property reads or writes
' its column through GetColumnValue/SetColumnValue, using the names held in the Columns structure.
' The list class adds an in-memory Filter over criteria already placed in its wheres list, and the
' shared Insert and Update methods fill a new object from arguments and save it under the current
' identity name.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL

''' <summary>
''' Strongly-typed collection for the _NewModelPersistence class.
''' </summary>
<Serializable()> _
Public Class _NewModelPersistenceCollection
    Inherits ActiveList(Of _NewModelPersistence, _NewModelPersistenceCollection)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>_NewModelPersistenceCollection</returns>
    Public Function Filter() As _NewModelPersistenceCollection
        ' Walks backwards so that removing item i does not shift the positions still to be
        ' visited. For example, with Count = 3 the loop checks 2, 1, 0, and removing index 2
        ' leaves 0 and 1 in place.
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As _NewModelPersistence = Me(i)
            ' An item is dropped as soon as any one criterion fails, so the criteria combine as
            ' AND.
            For Each w As SubSonic.Where In wheres
                Dim remove As Boolean = False
                ' GetProperty returns Nothing when no public property matches the column name, so
                ' criteria names must equal property names.
                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    ' Only Equals comparisons are evaluated here; criteria with any other
                    ' comparison never remove an item.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Leaves the criteria loop because the item is already gone.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
''' <summary>
''' This is an ActiveRecord class which wraps the _NewModelPersistence table.
''' </summary>

<Serializable()> _
Public Class _NewModelPersistence
    Inherits ActiveRecord(Of _NewModelPersistence)
#Region "Constructors"
    ''' <summary>
    ''' Builds the shared schema first, then applies column defaults and marks the object as new, so
    ''' the next Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Unlike the parameterless constructor, this skips SetDefaults; database defaults are forced
    ''' only when the flag is True.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub
    ''' <summary>
    ''' Loads by primary key. Defaults are set before loading, so loaded values overwrite them.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
    ''' <summary>
    ''' Loads the record whose named column equals the given value.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region
#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on first access, so Schema is usable before any instance exists.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
    Private Shared Sub GetTableSchema()
        ' Guard so the column list is built and registered only once per class.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("_NewModelPersistence", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPk_NewModelPersistence As New TableSchema.TableColumn(schema)
            colvarPk_NewModelPersistence.ColumnName = "Pk_NewModelPersistence"
            ' Maps to a non-Unicode string, matching the MaxLength of 100 set below.
            colvarPk_NewModelPersistence.DataType = DbType.AnsiString
            colvarPk_NewModelPersistence.MaxLength = 100
            colvarPk_NewModelPersistence.AutoIncrement = False
            colvarPk_NewModelPersistence.IsNullable = False
            colvarPk_NewModelPersistence.IsPrimaryKey = True
            colvarPk_NewModelPersistence.IsForeignKey = False
            colvarPk_NewModelPersistence.IsReadOnly = False
            schema.Columns.Add(colvarPk_NewModelPersistence)
            Dim colvarModel As New TableSchema.TableColumn(schema)
            colvarModel.ColumnName = "Model"
            colvarModel.DataType = DbType.AnsiString
            ' Integer.MaxValue marks the column as unbounded text.
            colvarModel.MaxLength = Integer.MaxValue
            colvarModel.AutoIncrement = False
            colvarModel.IsNullable = True
            colvarModel.IsPrimaryKey = False
            colvarModel.IsForeignKey = False
            colvarModel.IsReadOnly = False
            schema.Columns.Add(colvarModel)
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
            ' Publishes the schema through the base class; Schema and the typed column properties
            ' read it from here.
            BaseSchema = schema
            ' Registers the table with the "Inventario" provider under its table name, so
            ' provider-level queries can find it.
            DataService.Providers("Inventario").AddSchema("_NewModelPersistence", schema)
        End If
    End Sub
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
#Region "Props"
    <XmlAttribute("Pk_NewModelPersistence")> _
    Public Property Pk_NewModelPersistence() As String
        Get
            Return GetColumnValue(Of String)(Columns.Pk_NewModelPersistence)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Pk_NewModelPersistence, value)
        End Set
    End Property
    <XmlAttribute("Model")> _
    Public Property Model() As String
        Get
            Return GetColumnValue(Of String)(Columns.Model)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Model, value)
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' A null column is reported as a fixed fallback date instead of failing; use
            ' CreatedOnHasValue to tell a real value from a null.
            Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' Reads the raw nullable value, bypassing the fallback used by CreatedOn.
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' False stores null. True only writes the fallback date when the column is currently
            ' null, so an existing value is left untouched.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' Same null fallback as CreatedOn.
            Return If(temp.HasValue, temp.Value, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' Same rules as CreatedOnHasValue: False stores null, True fills only an empty column
            ' with the fallback date.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
#End Region
#Region "ForeignKey Properties"
#End Region
    'no ManyToMany tables defined (0)
#Region "ObjectDataSource support"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varPk_NewModelPersistence As String, varModel As String, varCreatedOn As DateTime, varModifiedOn As DateTime)
        ' The constructor marks the object as new, so Save performs an insert with the caller's
        ' key value.
        Dim item As New _NewModelPersistence()
        item.Pk_NewModelPersistence = varPk_NewModelPersistence
        item.Model = varModel
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        ' During a web request the save is attributed to the request user; otherwise to the
        ' current thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPk_NewModelPersistence As String, varModel As String, varCreatedOn As DateTime, varModifiedOn As DateTime)
        ' Builds the object from arguments instead of loading it, so all four columns are written
        ' with these values.
        Dim item As New _NewModelPersistence()
        item.Pk_NewModelPersistence = varPk_NewModelPersistence
        item.Model = varModel
        item.CreatedOn = varCreatedOn
        item.ModifiedOn = varModifiedOn
        ' Clears the new flag set by the constructor, so Save updates the row matching the key
        ' rather than inserting one.
        item.IsNew = False
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Typed Columns"
    Public Shared ReadOnly Property Pk_NewModelPersistenceColumn() As TableSchema.TableColumn
        Get
            ' The positions 0 to 3 follow the order columns are added in GetTableSchema, so
            ' reordering there changes what these return.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property ModelColumn() As TableSchema.TableColumn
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
#End Region
#Region "Columns Struct"
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; the column names
        ''' themselves are the shared fields below.
        ''' </summary>
        Public x As Integer
        Public Shared Pk_NewModelPersistence As String = "Pk_NewModelPersistence"
        Public Shared Model As String = "Model"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
    End Structure
#End Region
End Class
End Namespace
