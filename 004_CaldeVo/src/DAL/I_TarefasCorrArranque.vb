' Maps rows of the dbo table I_TarefasCorrArranque in the Inventario data provider to SubSonic
' ActiveRecord objects, and adds a typed list that can prune its own items in memory. The table
' schema is built once in GetTableSchema, kept in the shared BaseSchema and registered with the
' provider. Every constructor, Schema, CreateQuery and the typed column accessors reach it through
' SetSQLProps, so the schema exists before any column value is read or written. Each property
' reads and writes its column by name through the Columns struct. The shared Insert and Update
' fill a fresh instance and save it under the current web user's or thread principal's name.
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL

''' <summary>
''' Strongly-typed collection for the I_TarefasCorrArranque class.
''' </summary>
<Serializable()> _
Public Class I_TarefasCorrArranqueCollection
    Inherits ActiveList(Of I_TarefasCorrArranque, I_TarefasCorrArranqueCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes, in place, every item that fails any of the list's Equals conditions, and returns
    ''' this same list rather than a copy. Each condition names a property that is read by
    ''' reflection and compared with Object.Equals. For example, with one Equals condition on Tarefa
    ''' and a list of two items whose Tarefa values are a matching value and a different one, only
    ''' the matching item remains.
    ''' </summary>
    Public Function Filter() As I_TarefasCorrArranqueCollection
        ' Walks from the last index down to zero, so removing the current item shifts only items
        ' that have already been checked.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_TarefasCorrArranque = Me(i)
            For Each w As Where In Me.wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Comparison.Equals can remove an item; conditions with any other
                    ' comparison leave the item in the list.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Stops checking conditions once the item is removed, so the same item is
                    ' never removed twice.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the I_TarefasCorrArranque table.
''' </summary>
<Serializable()> _
Public Class I_TarefasCorrArranque
    Inherits ActiveRecord(Of I_TarefasCorrArranque)
#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Creates an unsaved record whose columns start at their default values.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Applies defaults only when useDatabaseDefaults is True, through ForceDefaults. When it is
    ''' False, no defaults are set, because this overload does not call InitSetDefaults.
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
    ''' Applies defaults first, then loads the row whose primary key equals keyID. This overload
    ''' does not call MarkNew.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Applies defaults first, then loads the row where columnName equals columnValue.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Ensures the shared schema is built. Every constructor calls this before touching any column.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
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
    ''' Runs its body only while IsSchemaInitialized is False, so the table definition is created
    ''' once and then reused by every instance.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_TarefasCorrArranque", TableType.Table, DataService.GetInstance("Inventario"))
            schemaTable.Columns = New TableSchema.TableColumnCollection

            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPK_TarefasCorrArranque As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPK_TarefasCorrArranque.ColumnName = "PK_TarefasCorrArranque"
            colvarPK_TarefasCorrArranque.DataType = DbType.Int32
            colvarPK_TarefasCorrArranque.MaxLength = 0
            ' The key is generated by the database, so Insert never sets PK_TarefasCorrArranque.
            colvarPK_TarefasCorrArranque.AutoIncrement = True
            colvarPK_TarefasCorrArranque.IsNullable = False
            colvarPK_TarefasCorrArranque.IsPrimaryKey = True
            colvarPK_TarefasCorrArranque.IsForeignKey = False
            colvarPK_TarefasCorrArranque.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_TarefasCorrArranque)

            ' Tarefa and the three By columns are AnsiString, with lengths of 255 and 250.
            Dim colvarTarefa As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTarefa.ColumnName = "Tarefa"
            colvarTarefa.DataType = DbType.AnsiString
            colvarTarefa.MaxLength = 255
            colvarTarefa.AutoIncrement = False
            colvarTarefa.IsNullable = True
            colvarTarefa.IsPrimaryKey = False
            colvarTarefa.IsForeignKey = False
            colvarTarefa.IsReadOnly = False
            schemaTable.Columns.Add(colvarTarefa)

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

            ' Publishes the schema to BaseSchema and registers it with the Inventario provider,
            ' which later lookups and queries by table name depend on. The order of the
            ' Columns.Add calls above fixes the indexes that the typed column properties use.
            BaseSchema = schemaTable
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("Inventario").AddSchema("I_TarefasCorrArranque", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Reading Schema here builds the schema if needed, so a query can be created without first
    ''' constructing a record.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Props "

    ''' <summary>
    ''' Each property reads and writes its column through the name held in Columns, and the
    ''' XmlAttribute uses the same name when the record is serialized.
    ''' </summary>
    <XmlAttribute("PK_TarefasCorrArranque")> _
    Public Property PK_TarefasCorrArranque() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_TarefasCorrArranque)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_TarefasCorrArranque, value)
        End Set
    End Property

    <XmlAttribute("Tarefa")> _
    Public Property Tarefa() As String
        Get
            Return GetColumnValue(Of String)(Columns.Tarefa)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Tarefa, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' A NULL column is returned as 1 January 1900, so callers cannot tell NULL from that
            ' date through this getter. CreatedOnHasValue tells them apart.
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue, GetColumnValue(Of DateTime?)(Columns.CreatedOn).Value, New DateTime(1900, 1, 1))
        End Get
        Set(value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            ' Reports whether the CreatedOn column holds a real value or is NULL.
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue, True, False)
        End Get
        Set(value As Boolean)
            ' Setting False stores NULL. Setting True on a NULL column stores 1 January 1900.
            ' Setting True on a column that already has a date leaves that date unchanged, so 15
            ' March stays 15 March.
            Dim test As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (Not test.HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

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
    ''' ModifiedOn follows the same NULL-as-1900 rule as CreatedOn, with ModifiedOnHasValue as its
    ''' null switch.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue, GetColumnValue(Of DateTime?)(Columns.ModifiedOn).Value, New DateTime(1900, 1, 1))
        End Get
        Set(value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue, True, False)
        End Get
        Set(value As Boolean)
            Dim test As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (Not test.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
    ''' DeletedOn follows the same NULL-as-1900 rule, with DeletedOnHasValue as its null switch.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As Date
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue, GetColumnValue(Of DateTime?)(Columns.DeletedOn).Value, New DateTime(1900, 1, 1))
        End Get
        Set(value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue, True, False)
        End Get
        Set(value As Boolean)
            Dim test As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And (Not test.HasValue) Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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

#Region " ActiveRecord Support "

    ''' <summary>
    ''' Creates and saves a new row in one call. The date parameters are not nullable, so each date
    ''' column always receives a value. To store NULL, use an instance and the HasValue setters
    ''' instead.
    ''' </summary>
    Public Shared Sub Insert(varTarefa As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As I_TarefasCorrArranque = New I_TarefasCorrArranque()

        item.Tarefa = varTarefa
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Records the web request's user when running under ASP.NET. Otherwise it records the
        ' current thread principal's name.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes every column of an existing row from the arguments without loading the row first. A
    ''' column passed as Nothing is therefore overwritten rather than kept.
    ''' </summary>
    Public Shared Sub Update(varPK_TarefasCorrArranque As Integer, varTarefa As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As I_TarefasCorrArranque = New I_TarefasCorrArranque()

        item.PK_TarefasCorrArranque = varPK_TarefasCorrArranque
        item.Tarefa = varTarefa
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Marking the record as not new makes Save treat it as the existing row with this key,
        ' instead of inserting a new one.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns "

    ''' <summary>
    ''' Each typed column property returns the column at a fixed index, in the order of the
    ''' Columns.Add calls in GetTableSchema. Reordering or inserting columns there shifts every
    ''' property below.
    ''' </summary>
    Public Shared ReadOnly Property PK_TarefasCorrArranqueColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property TarefaColumn() As TableSchema.TableColumn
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
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

#Region " Columns Struct "

    ''' <summary>
    ''' Holds the column names as shared strings, so property accessors and callers building queries
    ''' use one spelling.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and this field fills
        ''' that requirement.
        ''' </summary>
        Dim Spare As Integer

        Public Shared PK_TarefasCorrArranque As String = "PK_TarefasCorrArranque"
        Public Shared Tarefa As String = "Tarefa"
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
