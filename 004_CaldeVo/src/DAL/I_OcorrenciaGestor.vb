' Maps rows of the I_OcorrenciaGestor table in the Inventario provider onto SubSonic ActiveRecord
' objects, each linking an Fk_Ocorrencia value to an Fk_Gestor value and carrying audit columns.
' The table schema is built once into the shared BaseSchema and registered with the provider. The
' constructors, the Schema property, CreateQuery and the typed column properties all rely on that
' schema existing first. Instance properties read and write column values by name through the
' Columns structure, turning database nulls into 0 or 1 January 1900, with companion HasValue
' properties for the null state. The shared Insert and Update methods fill a fresh object from
' their parameters and save it under the current user's name.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' This is an ActiveRecord class - and represents the I_OcorrenciaGestor table.
''' </summary>
<Serializable()> _
Public Class I_OcorrenciaGestor
    Inherits ActiveRecord(Of I_OcorrenciaGestor)
#Region ".ctors and Default Settings"
    ''' <summary>
    ''' Creates an unsaved record. SetSQLProps runs first so the shared schema exists before
    ''' SetDefaults applies column defaults, and MarkNew flags the object so a later Save inserts
    ''' it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' With useDatabaseDefaults False no defaults are applied at all, unlike the parameterless
    ''' constructor; with True, ForceDefaults is used in place of SetDefaults.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then ForceDefaults()
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose PK_OcorrenciaGestor equals keyID. Defaults are set first and then
    ''' overwritten by the loaded values.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching the named column against columnValue; columnName should be one of the
    ''' names in the Columns structure, such as Columns.Fk_Gestor.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Runs at the start of every constructor and from Schema. It costs little after the first
    ''' call, because GetTableSchema skips all work once the schema is initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily on first access, so shared members such as CreateQuery and the
    ''' typed column properties work before any instance is created.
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
        ' This guard keeps the schema from being rebuilt and registered with the provider again on
        ' later calls.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table
            ' Binds the table to the Inventario provider in the dbo schema; the registration below
            ' uses the same provider name.
            schema = New TableSchema.Table("I_OcorrenciaGestor", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_OcorrenciaGestor As New TableSchema.TableColumn(schema)
            ' Columns are added in a fixed order that the typed column properties read by index,
            ' from PK_OcorrenciaGestor at 0 to DeletedBy at 8. Inserting or reordering a column
            ' here shifts every later index.
            colvarPK_OcorrenciaGestor.ColumnName = "PK_OcorrenciaGestor"
            colvarPK_OcorrenciaGestor.DataType = DbType.Int32
            colvarPK_OcorrenciaGestor.MaxLength = 0
            ' The database generates the key, so Insert never sets it, while Update must supply it
            ' to pick the row.
            colvarPK_OcorrenciaGestor.AutoIncrement = True
            colvarPK_OcorrenciaGestor.IsNullable = False
            colvarPK_OcorrenciaGestor.IsPrimaryKey = True
            colvarPK_OcorrenciaGestor.IsForeignKey = False
            colvarPK_OcorrenciaGestor.IsReadOnly = False
            schema.Columns.Add(colvarPK_OcorrenciaGestor)

            Dim colvarFk_Ocorrencia As New TableSchema.TableColumn(schema)
            ' Both link columns are nullable Int32 and are not flagged as foreign keys in this
            ' schema.
            colvarFk_Ocorrencia.ColumnName = "Fk_Ocorrencia"
            colvarFk_Ocorrencia.DataType = DbType.Int32
            colvarFk_Ocorrencia.MaxLength = 0
            colvarFk_Ocorrencia.AutoIncrement = False
            colvarFk_Ocorrencia.IsNullable = True
            colvarFk_Ocorrencia.IsPrimaryKey = False
            colvarFk_Ocorrencia.IsForeignKey = False
            colvarFk_Ocorrencia.IsReadOnly = False
            schema.Columns.Add(colvarFk_Ocorrencia)

            Dim colvarFk_Gestor As New TableSchema.TableColumn(schema)
            colvarFk_Gestor.ColumnName = "Fk_Gestor"
            colvarFk_Gestor.DataType = DbType.Int32
            colvarFk_Gestor.MaxLength = 0
            colvarFk_Gestor.AutoIncrement = False
            colvarFk_Gestor.IsNullable = True
            colvarFk_Gestor.IsPrimaryKey = False
            colvarFk_Gestor.IsForeignKey = False
            colvarFk_Gestor.IsReadOnly = False
            schema.Columns.Add(colvarFk_Gestor)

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
            ' The By columns are AnsiString limited to 250 characters; the On columns are nullable
            ' DateTime.
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' Stored before registration so the Schema property and later GetTableSchema calls see
            ' the built table.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_OcorrenciaGestor", schema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Starts a SubSonic query against this table, building the schema first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Public Properties"
    <XmlAttribute("PK_OcorrenciaGestor")> _
    Public Property PK_OcorrenciaGestor() As Integer
        Get
            ' The key column is not nullable, so it is read directly as Integer.
            Return GetColumnValue(Of Integer)(Columns.PK_OcorrenciaGestor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_OcorrenciaGestor, value)
        End Set
    End Property

    <XmlAttribute("Fk_Ocorrencia")> _
    Public Property Fk_Ocorrencia() As Integer
        Get
            ' A null Fk_Ocorrencia reads as 0, the same as a stored 0; use Fk_OcorrenciaHasValue
            ' to tell them apart.
            Return GetColumnValue(Of Integer?)(Columns.Fk_Ocorrencia).GetValueOrDefault
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Ocorrencia, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_OcorrenciaHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_Ocorrencia).HasValue
        End Get
        Set(ByVal hasValue As Boolean)
            ' Setting False stores null. Setting True stores 0 only when the column is null, so an
            ' existing value such as 42 is kept. For example, after setting True on a null column,
            ' Fk_Ocorrencia reads 0 and HasValue reads True.
            Dim isNullable As Integer?
            isNullable = GetColumnValue(Of Integer?)(Columns.Fk_Ocorrencia)
            If Not hasValue Then
                SetColumnValue(Columns.Fk_Ocorrencia, Nothing)
            ElseIf hasValue And isNullable Is Nothing Then
                SetColumnValue(Columns.Fk_Ocorrencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_Gestor")> _
    Public Property Fk_Gestor() As Integer
        Get
            ' Nulls are handled as for Fk_Ocorrencia, so a null reads as 0.
            Return GetColumnValue(Of Integer?)(Columns.Fk_Gestor).GetValueOrDefault
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Gestor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_GestorHasValue() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_Gestor).HasValue
        End Get
        Set(ByVal hasValue As Boolean)
            ' Mirrors the Fk_Ocorrencia flag: False clears the column, True fills a null with 0
            ' and leaves any other value alone.
            Dim isNullable As Integer?
            isNullable = GetColumnValue(Of Integer?)(Columns.Fk_Gestor)
            If Not hasValue Then
                SetColumnValue(Columns.Fk_Gestor, Nothing)
            ElseIf hasValue And isNullable Is Nothing Then
                SetColumnValue(Columns.Fk_Gestor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as 1 January 1900, so that date and a real null look alike
            ' here; CreatedOnHasValue separates them.
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal hasValue As Boolean)
            ' True on a null column writes 1900-01-01, the same placeholder the getter returns.
            ' The read value therefore stays the same, but HasValue becomes True.
            Dim isNullable As Date?
            isNullable = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not hasValue Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf hasValue And isNullable Is Nothing Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns have no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' A null ModifiedOn reads as 1900-01-01, as with CreatedOn.
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal hasValue As Boolean)
            ' False clears ModifiedOn; True fills a null with the 1900-01-01 placeholder and keeps
            ' any existing date.
            Dim isNullable As Date?
            isNullable = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not hasValue Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf hasValue And isNullable Is Nothing Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' A record with no DeletedOn also reads as 1900-01-01, so check DeletedOnHasValue
            ' before relying on this date.
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal hasValue As Boolean)
            ' False clears DeletedOn; True fills a null with the 1900-01-01 placeholder and keeps
            ' any existing date.
            Dim isNullable As Date?
            isNullable = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not hasValue Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf hasValue And isNullable Is Nothing Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property


#End Region

    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varFk_Ocorrencia As Integer, ByVal varFk_Gestor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Every date and link parameter is non-nullable, so a row inserted here never has null in
        ' those columns. To leave one null, build an instance yourself, set its HasValue property
        ' to False, and then call Save.
        Dim item As New I_OcorrenciaGestor()

        item.Fk_Ocorrencia = varFk_Ocorrencia

        item.Fk_Gestor = varFk_Gestor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Inside a web request the user name comes from the request's user; otherwise it comes
        ' from the current thread's principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_OcorrenciaGestor As Integer, ByVal varFk_Ocorrencia As Integer, ByVal varFk_Gestor As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a detached object rather than loading the row, so every column, the audit ones
        ' included, is overwritten with the given values.
        Dim item As New I_OcorrenciaGestor()

        item.PK_OcorrenciaGestor = varPK_OcorrenciaGestor

        item.Fk_Ocorrencia = varFk_Ocorrencia

        item.Fk_Gestor = varFk_Gestor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Clearing IsNew makes Save update the row keyed by varPK_OcorrenciaGestor instead of
        ' inserting a new one.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_OcorrenciaGestorColumn() As TableSchema.TableColumn
        Get
            ' Position 0 is correct only while GetTableSchema adds PK_OcorrenciaGestor first; the
            ' sibling properties below depend on the same order.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_OcorrenciaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_GestorColumn() As TableSchema.TableColumn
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
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used by the instance properties and for LoadByParam; each must match
    ''' a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_OcorrenciaGestor As String = "PK_OcorrenciaGestor"
        Public Shared Fk_Ocorrencia As String = "Fk_Ocorrencia"
        Public Shared Fk_Gestor As String = "Fk_Gestor"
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
