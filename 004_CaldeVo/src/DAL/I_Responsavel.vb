' Maps one database table to a SubSonic ActiveRecord entity. Each instance holds one row's column
' values, and its typed properties read and write those values by column name, while shared
' members describe the table and save rows. The table schema is built once on first use, stored in
' the shared BaseSchema and registered with the "Inventario" provider. Every constructor, and the
' Schema property, call SetSQLProps first so that later defaults, loads and saves can find that
' schema. Nullable date and integer columns appear as plain values with a substitute for null,
' plus a paired HasValue flag. Insert and Update build a fresh instance and save it under the
' current user's name.
Imports System.Data
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_Responsavel table.
''' </summary>
<Serializable()> _
Public Class I_Responsavel
    Inherits ActiveRecord(Of I_Responsavel)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved row: the schema comes first because SetDefaults and MarkNew work against
    ''' it, and MarkNew makes a later Save insert rather than update.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With True, ForceDefaults applies the column defaults; with False, no defaults are applied at
    ''' all, because SetDefaults is not called on this path. In both cases the row is still marked
    ''' new.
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
    ''' Loads an existing row by its primary key value; unlike the parameterless constructors, this
    ''' path does not call MarkNew, so the load decides the record's state.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)

        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Loads a row whose named column equals columnValue; columnName should be one of the strings
    ''' in the Columns structure so that it matches a ColumnName in the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region "Schema and Query Accessor      "
    ''' <summary>
    ''' Single entry point used by every constructor and by Schema; building the schema is
    ''' idempotent because GetTableSchema checks IsSchemaInitialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Lazily builds the schema the first time any shared member needs it, so shared calls such as
    ''' CreateQuery or the column accessors work before any instance exists.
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
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As New TableSchema.Table("I_Responsavel", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPk_Responsavel As New TableSchema.TableColumn(schema)
            colvarPk_Responsavel.ColumnName = "Pk_Responsavel"
            colvarPk_Responsavel.DataType = DbType.Int32
            colvarPk_Responsavel.MaxLength = 0
            ' AutoIncrement means the database assigns this key, which is why Insert never sets
            ' Pk_Responsavel.
            colvarPk_Responsavel.AutoIncrement = True
            colvarPk_Responsavel.IsNullable = False
            colvarPk_Responsavel.IsPrimaryKey = True
            colvarPk_Responsavel.IsForeignKey = False
            colvarPk_Responsavel.IsReadOnly = False
            schema.Columns.Add(colvarPk_Responsavel)

            Dim colvarNome As New TableSchema.TableColumn(schema)
            colvarNome.ColumnName = "Nome"
            ' AnsiString maps to non-Unicode text, here with a 250-character limit.
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 250
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False
            schema.Columns.Add(colvarNome)

            Dim colvarNIF As New TableSchema.TableColumn(schema)
            colvarNIF.ColumnName = "NIF"
            colvarNIF.DataType = DbType.AnsiString
            colvarNIF.MaxLength = 250
            colvarNIF.AutoIncrement = False
            colvarNIF.IsNullable = True
            colvarNIF.IsPrimaryKey = False
            colvarNIF.IsForeignKey = False
            colvarNIF.IsReadOnly = False
            schema.Columns.Add(colvarNIF)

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

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' Unlike Nome and NIF, CreatedBy and ModifiedBy use DbType.String, which is Unicode
            ' text.
            colvarCreatedBy.DataType = DbType.String
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.String
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarFk_Utilizador As New TableSchema.TableColumn(schema)
            ' Nullable Int32; the Fk_Utilizador property turns a null in this column into 0.
            colvarFk_Utilizador.ColumnName = "Fk_Utilizador"
            colvarFk_Utilizador.DataType = DbType.Int32
            colvarFk_Utilizador.MaxLength = 0
            colvarFk_Utilizador.AutoIncrement = False
            colvarFk_Utilizador.IsNullable = True
            colvarFk_Utilizador.IsPrimaryKey = False
            colvarFk_Utilizador.IsForeignKey = False
            colvarFk_Utilizador.IsReadOnly = False
            schema.Columns.Add(colvarFk_Utilizador)


            ' Once BaseSchema is set, Schema returns it without rebuilding.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Responsavel", schema)
        End If
    End Sub

    ''' <summary>
    ''' Going through Schema rather than BaseSchema guarantees the schema exists before the Query is
    ''' built.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    <XmlAttribute("Pk_Responsavel")> _
    Public Property Pk_Responsavel() As Integer
        Get
            ' The key is not nullable, so it is read directly as Integer with no null substitute.
            Return GetColumnValue(Of Integer)(Columns.Pk_Responsavel)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_Responsavel, value)
        End Set
    End Property


    <XmlAttribute("Nome")>
    Public Property Nome() As String
        Get
            Return GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("NIF")>
    Public Property NIF() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIF, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null column reads as the fixed placeholder DateTime, so a stored value equal to
            ' that placeholder looks the same as null; use CreatedOnHasValue to tell the two
            ' apart.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return current.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' Writing through this setter always stores a non-null value; to store null, set
            ' CreatedOnHasValue to False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML serialization because it is derived from the CreatedOn column rather than
    ''' stored separately.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' False clears the column to null. True writes the getter's placeholder only when the
            ' column is null, so setting True on a column that already holds a value leaves that
            ' value unchanged.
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
            ' Same null substitution as CreatedOn: a null ModifiedOn reads as the fixed
            ' placeholder DateTime.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return current.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as CreatedOnHasValue: False stores null, and True fills in the
            ' placeholder only if the column is currently empty.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("Fk_Utilizador")> _
    Public Property Fk_Utilizador() As Integer
        Get
            ' A null column reads as 0, so 0 is ambiguous; Fk_UtilizadorHasValue reports whether
            ' the column actually holds a value.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador)
            If Not current.HasValue Then
                Return 0
            Else
                Return current.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Utilizador, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_UtilizadorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' True on a null column stores 0, and False stores null. For example, a column holding
            ' 5 keeps 5 when set to True, and becomes null when set to False.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Utilizador)
            If Not value Then
                SetColumnValue(Columns.Fk_Utilizador, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.Fk_Utilizador, 0)
            End If
        End Set
    End Property


#End Region

#Region "Typed Columns"


    ''' <summary>
    ''' Builds a new record, which the default constructor marks new, fills every column except the
    ''' auto-increment key, and saves it so the database assigns Pk_Responsavel.
    ''' </summary>
    Public Shared Sub Insert(ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFk_Utilizador As Integer)
        Dim item As New I_Responsavel()

        item.Nome = varNome

        item.NIF = varNIF

        item.CreatedOn = varCreatedOn

        item.ModifiedOn = varModifiedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedBy = varModifiedBy

        item.Fk_Utilizador = varFk_Utilizador

        ' Outside a web request there is no HttpContext, so the thread principal supplies the user
        ' name passed to Save.
        If Not HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Does not load the row first. It builds a fresh instance whose fields all come from the
    ''' arguments, so every column, including CreatedOn and CreatedBy, is overwritten with what the
    ''' caller passes.
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_Responsavel As Integer, ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFk_Utilizador As Integer)
        Dim item As New I_Responsavel()
        item.Pk_Responsavel = varPk_Responsavel
        item.Nome = varNome

        item.NIF = varNIF

        item.CreatedOn = varCreatedOn

        item.ModifiedOn = varModifiedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedBy = varModifiedBy

        item.Fk_Utilizador = varFk_Utilizador

        ' Marking the instance as not new makes Save treat it as an existing row identified by
        ' Pk_Responsavel, instead of inserting it.
        item.IsNew = False

        If Not HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub


#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Each accessor returns the column at a fixed ordinal taken from the Add order in
    ''' GetTableSchema: Pk_Responsavel 0 through Fk_Utilizador 7. Reordering those Adds would make
    ''' these accessors return the wrong column.
    ''' </summary>
    Public Shared ReadOnly Property Pk_ResponsavelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_UtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property


#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column-name strings that every property passes to GetColumnValue and
    ''' SetColumnValue; each must equal the ColumnName set for that column in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared Pk_Responsavel As String = "Pk_Responsavel"
        Public Shared Nome As String = "Nome"
        Public Shared NIF As String = "NIF"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_Utilizador As String = "Fk_Utilizador"

    End Structure

#End Region
End Class
End Namespace
