' Maps one row of the dbo.I_Log table in the Inventario data provider onto a SubSonic
' ActiveRecord, with typed properties over each column and two shared helpers that write a whole
' row at once. GetTableSchema builds the table schema once, stores it in BaseSchema and registers
' it with the provider. Every constructor, the Schema property and the typed column accessors pass
' through that build first, so the schema exists before any load, default or query. Properties
' read and write column values by the names in the Columns structure. Nullable integer and date
' columns get a fallback value plus a companion HasValue flag. Insert and Update fill a fresh
' instance and call Save with the current web or thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
<System.Serializable()> _
Public Class I_Log
    Inherits ActiveRecord(Of I_Log)
#Region "Constructors"


    ''' <summary>
    ''' Creates an unsaved record: the schema is built first, then SetDefaults fills column
    ''' defaults, and MarkNew flags the record so that a later Save inserts it rather than updating
    ''' it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls SetDefaults; database defaults
    ''' are applied through ForceDefaults only when useDatabaseDefaults is True, so passing False
    ''' applies neither kind of default.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Used by the constructors that apply defaults; the useDatabaseDefaults constructor bypasses
    ''' it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key value; MarkNew is not called here, so the record is not
    ''' flagged as new by this constructor.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the record whose column columnName equals columnValue; columnName is expected to be
    ''' one of the names in the Columns structure, for example Columns.IdTabela.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub


#End Region


#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Every constructor calls this first, and all it does is trigger the one-time schema build.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()

    End Sub

    ''' <summary>
    ''' Builds the schema lazily on first access, so CreateQuery and the typed column properties
    ''' work even before any instance has been constructed.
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
        ' Skips the whole build once the schema is reported as initialized, so constructing many
        ' records does not rebuild or re-register it.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_Log", TableType.Table, DataService.GetInstance("Inventario"))
            ' Columns are added in a fixed order below. The typed column properties read them back
            ' by position 0 to 10, so reordering or inserting a column here shifts every index.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPkLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPkLog.ColumnName = "PK_Log"
            colvarPkLog.DataType = DbType.Int32
            colvarPkLog.MaxLength = 0
            ' PK_Log is the auto-increment primary key, so Insert never sets it and the database
            ' assigns the value.
            colvarPkLog.AutoIncrement = True
            colvarPkLog.IsNullable = False
            colvarPkLog.IsPrimaryKey = True
            colvarPkLog.IsForeignKey = False
            colvarPkLog.IsReadOnly = False

            schema.Columns.Add(colvarPkLog)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' 2147483647 is Int32.MaxValue, which gives the three text columns no practical length
            ' limit, unlike the 250-character user name columns.
            colvarDescricao.MaxLength = 2147483647
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

            Dim colvarValorInicial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorInicial.ColumnName = "ValorInicial"
            colvarValorInicial.DataType = DbType.AnsiString
            colvarValorInicial.MaxLength = 2147483647
            colvarValorInicial.AutoIncrement = False
            colvarValorInicial.IsNullable = True
            colvarValorInicial.IsPrimaryKey = False
            colvarValorInicial.IsForeignKey = False
            colvarValorInicial.IsReadOnly = False

            schema.Columns.Add(colvarValorInicial)

            Dim colvarAlteracoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAlteracoes.ColumnName = "Alteracoes"
            colvarAlteracoes.DataType = DbType.AnsiString
            colvarAlteracoes.MaxLength = 2147483647
            colvarAlteracoes.AutoIncrement = False
            colvarAlteracoes.IsNullable = True
            colvarAlteracoes.IsPrimaryKey = False
            colvarAlteracoes.IsForeignKey = False
            colvarAlteracoes.IsReadOnly = False

            schema.Columns.Add(colvarAlteracoes)

            Dim colvarIdTabela As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIdTabela.ColumnName = "IdTabela"
            ' This column is nullable, which is why the IdTabela property pairs a fallback of 0
            ' with IdTabelaHasValue.
            colvarIdTabela.DataType = DbType.Int32
            colvarIdTabela.MaxLength = 0
            colvarIdTabela.AutoIncrement = False
            colvarIdTabela.IsNullable = True
            colvarIdTabela.IsPrimaryKey = False
            colvarIdTabela.IsForeignKey = False
            colvarIdTabela.IsReadOnly = False

            schema.Columns.Add(colvarIdTabela)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' The three date columns are nullable; their properties return 1900-01-01 when the
            ' stored value is empty.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False

            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False

            schema.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned only after all eleven columns are added, so the Schema
            ' property does not get a partly built table from this method.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Log", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a new query over this table; going through Schema ensures the schema is built first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region


#Region "Columns Struct"
    Public Structure Columns
        ''' <summary>
        ''' A VB Structure needs at least one instance member, so this unused field is what lets the
        ''' type hold only shared column-name constants.
        ''' </summary>
        Dim Reserved As Integer
        ''' <summary>
        ''' These strings must match the ColumnName values in GetTableSchema, because the properties
        ''' read and write column values by these names.
        ''' </summary>
        Public Shared PK_Log As String = "PK_Log"
        Public Shared Descricao As String = "Descricao"
        Public Shared ValorInicial As String = "ValorInicial"
        Public Shared Alteracoes As String = "Alteracoes"
        Public Shared IdTabela As String = "IdTabela"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure

#End Region

#Region "Properties"
    ''' <summary>
    ''' The XmlAttribute names mirror the column names, so XML serialization writes each column as
    ''' an attribute with the same name.
    ''' </summary>
    <XmlAttribute("PK_Log")> _
    Public Property PK_Log() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Log)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Log, value)
        End Set
    End Property
    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
    <XmlAttribute("ValorInicial")> _
    Public Property ValorInicial() As String
        Get
            Return GetColumnValue(Of String)(Columns.ValorInicial)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ValorInicial, value)
        End Set
    End Property
    <XmlAttribute("Alteracoes")> _
    Public Property Alteracoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Alteracoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Alteracoes, value)
        End Set
    End Property
    <XmlAttribute("IdTabela")> _
    Public Property IdTabela() As Integer
        Get
            ' A NULL IdTabela comes back as 0, which cannot be told apart from a stored 0; use
            ' IdTabelaHasValue to tell them apart.
            Dim stored As Integer? = GetColumnValue(Of Integer?)(Columns.IdTabela)
            If Not stored.HasValue Then
                Return 0
            Else
                Return stored.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any assignment stores a value, so setting 0 writes 0 rather than NULL; to clear the
            ' column, set IdTabelaHasValue to False.
            SetColumnValue(Columns.IdTabela, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this flag out of serialized output, since it only describes the state of
    ''' IdTabela.
    ''' </summary>
    <XmlIgnore()> _
    Public Property IdTabelaHasValue() As Boolean
        Get
            ' True only when IdTabela holds a non-NULL value, including a stored 0.
            Return GetColumnValue(Of Integer?)(Columns.IdTabela).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to NULL. Setting True stores 0 only if the column is
            ' currently NULL and otherwise keeps the existing value, so 7 stays 7.
            Dim stored As Integer? = GetColumnValue(Of Integer?)(Columns.IdTabela)
            If Not value Then
                SetColumnValue(Columns.IdTabela, Nothing)
            ElseIf value And Not stored.HasValue Then
                SetColumnValue(Columns.IdTabela, 0)
            End If
        End Set
    End Property
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not stored.HasValue Then
                ' 1900-01-01 is returned for an empty date; only CreatedOnHasValue tells a
                ' genuinely stored 1900-01-01 apart from NULL.
                Return New DateTime(1900, 1, 1)
            Else
                Return stored.Value
            End If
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
        Set(ByVal value As Boolean)
            ' Follows the same rule as IdTabelaHasValue, except that setting True on an empty date
            ' writes 1900-01-01.
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not stored.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not stored.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return stored.Value
            End If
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
        Set(ByVal value As Boolean)
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not stored.HasValue Then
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
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not stored.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return stored.Value
            End If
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
        Set(ByVal value As Boolean)
            Dim stored As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not stored.HasValue Then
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


#Region "Typed Columns"

    Public Shared ReadOnly Property PK_LogColumn() As TableSchema.TableColumn
        Get
            ' Position 0 matches the order in which GetTableSchema added the columns; each typed
            ' column below relies on that same order.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property ValorInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property AlteracoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property IdTabelaColumn() As TableSchema.TableColumn
        Get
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
            Return Schema.Columns(10)
        End Get
    End Property

#End Region




#Region "Shared Methods"
    
        ''' <summary>
        ''' Writes a new row from the given values and leaves PK_Log for the database to generate.
        ''' Every property is assigned, so IdTabela and the three dates are always stored with a
        ''' value and never as NULL. A caller who needs NULL there must work with an instance and
        ''' its HasValue properties.
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String, _
ByVal varValorInicial As String, _
 ByVal varAlteracoes As String, _
 ByVal varIdTabela As Integer, _
 ByVal varCreatedOn As DateTime, _
 ByVal varCreatedBy As String, _
 ByVal varModifiedOn As DateTime, _
 ByVal varModifiedBy As String, _
 ByVal varDeletedOn As DateTime, _
 ByVal varDeletedBy As String)
            ' The parameterless constructor marks the item as new and applies defaults, which the
            ' assignments below then overwrite.
            Dim item As New I_Log()
    
            item.Descricao = varDescricao

            item.ValorInicial = varValorInicial

            item.Alteracoes = varAlteracoes

            item.IdTabela = varIdTabela

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request when one is active and otherwise
        ' from the current thread principal, so the helper also runs outside ASP.NET.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
      
        ''' <summary>
        ''' Overwrites every column of the row whose PK_Log equals varPK_Log without reading it
        ''' first, so any column that should keep its value must be passed its current value.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Log As Integer, _
ByVal varDescricao As String, _
 ByVal varValorInicial As String, _
 ByVal varAlteracoes As String, _
 ByVal varIdTabela As Integer, _
 ByVal varCreatedOn As DateTime, _
 ByVal varCreatedBy As String, _
 ByVal varModifiedOn As DateTime, _
 ByVal varModifiedBy As String, _
 ByVal varDeletedOn As DateTime, _
 ByVal varDeletedBy As String)
            ' This is a fresh instance rather than a loaded one, so nothing from the existing row
            ' survives unless it is passed in.
            Dim item As New I_Log()
    
            item.PK_Log = varPK_Log

            item.Descricao = varDescricao

            item.ValorInicial = varValorInicial

            item.Alteracoes = varAlteracoes

            item.IdTabela = varIdTabela

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew after setting the key makes Save update the row identified by PK_Log
            ' instead of inserting a new one.
            item.IsNew = False
        
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    

#End Region

End Class
End Namespace
