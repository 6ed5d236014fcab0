' Maps the I_ControloAcessos table of the "Inventario" data provider to a SubSonic active record,
' and provides a typed list of those records that can be filtered in memory. Every constructor
' first makes sure the shared table schema exists, because defaults, key loads and column access
' all read it. The schema is built once and stored in BaseSchema. It is also registered with the
' provider, so queries made through CreateQuery can resolve the table. The properties read and
' write column values by name through the Columns structure; nullable columns are shown as plain
' values with a fixed fallback, and companion HasValue flags expose or clear the null. The shared
' Insert and Update methods fill a fresh record and save it under the name of the current web
' user, or under the thread principal when there is no web request.
Imports System.Reflection
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_ControloAcessos class.
''' </summary>
<Serializable()> _
Public Class I_ControloAcessosCollection
    Inherits ActiveList(Of I_ControloAcessos, I_ControloAcessosCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters the list in place against its wheres, keeping only items that satisfy all of them.
    ''' Only Comparison.Equals ever removes an item; a where with any other comparison never causes
    ''' a removal.
    ''' </summary>
    Public Function Filter() As I_ControloAcessosCollection
        ' Walks from the end because Remove shifts the items after the removed one, so a forward
        ' index would skip the item that slides into the freed slot.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_ControloAcessos = Me(i)
            For Each w As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' w.ColumnName is matched as a property name of the item, so it must name a public
                ' property. Here the property names are the same as the column names in Columns.
                Dim pi As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    ' A property value of Nothing equals only a parameter value of Nothing.
                    Dim propVal As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values by type as well as value: a
                            ' property Integer 5 against a parameter Long 5 is not equal, so the
                            ' item is removed.
                            If Not Object.Equals(propVal, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    ' After the first failed where, the remaining wheres are skipped, because one
                    ' failure is enough to drop the item.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns the same list, not a copy, so the caller's collection has already lost the
        ' removed items.
        Return Me
    End Function

End Class

''' <summary>
''' One row of I_ControloAcessos, with typed access to its columns and shared helpers to insert,
''' update and query the table.
''' </summary>
<Serializable()> _
Public Class I_ControloAcessos
    Inherits ActiveRecord(Of I_ControloAcessos)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a new unsaved record with the code-side defaults applied; MarkNew makes the next Save
    ''' an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With True, defaults come from ForceDefaults instead of SetDefaults; with False, no defaults
    ''' are applied at all. In both cases the record is marked new.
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
    ''' Loads an existing row by primary key. MarkNew is not called here, so whether a later Save
    ''' updates or inserts depends on what LoadByKey set.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row whose columnName equals columnValue, with defaults applied before the load.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Must run before any member that reads BaseSchema; each constructor calls it first for that
    ''' reason.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
    ''' column properties work before any instance exists.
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
        ' The guard makes the build happen once for the type; later calls return without
        ' rebuilding or registering the schema again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table
            ' The table, its "dbo" schema name and the "Inventario" provider must match the
            ' database, since every query and save uses them.
            schema = New TableSchema.Table("I_ControloAcessos", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKControloAcessos As New TableSchema.TableColumn(schema)
            colvarPKControloAcessos.ColumnName = "PK_ControloAcessos"
            colvarPKControloAcessos.DataType = DbType.Int32
            colvarPKControloAcessos.MaxLength = 0
            ' The database assigns the key, so Insert leaves PK_ControloAcessos unset and the key
            ' is only known once the row has been saved.
            colvarPKControloAcessos.AutoIncrement = True
            colvarPKControloAcessos.IsNullable = False
            colvarPKControloAcessos.IsPrimaryKey = True
            colvarPKControloAcessos.IsForeignKey = False
            colvarPKControloAcessos.IsReadOnly = False
            schema.Columns.Add(colvarPKControloAcessos)

            ' Nullable Int32. The FK_Utilizador getter turns a null into 0, and
            ' FK_UtilizadorHasValue tells the two apart.
            Dim colvarFKUtilizador As New TableSchema.TableColumn(schema)
            colvarFKUtilizador.ColumnName = "FK_Utilizador"
            colvarFKUtilizador.DataType = DbType.Int32
            colvarFKUtilizador.MaxLength = 0
            colvarFKUtilizador.AutoIncrement = False
            colvarFKUtilizador.IsNullable = True
            colvarFKUtilizador.IsPrimaryKey = False
            colvarFKUtilizador.IsForeignKey = False
            colvarFKUtilizador.IsReadOnly = False
            schema.Columns.Add(colvarFKUtilizador)

            Dim colvarTipoUtilizador As New TableSchema.TableColumn(schema)
            colvarTipoUtilizador.ColumnName = "TipoUtilizador"
            ' AnsiString with MaxLength 255 describes a non-Unicode text column; the same settings
            ' apply to EnderecoIP.
            colvarTipoUtilizador.DataType = DbType.AnsiString
            colvarTipoUtilizador.MaxLength = 255
            colvarTipoUtilizador.AutoIncrement = False
            colvarTipoUtilizador.IsNullable = True
            colvarTipoUtilizador.IsPrimaryKey = False
            colvarTipoUtilizador.IsForeignKey = False
            colvarTipoUtilizador.IsReadOnly = False
            schema.Columns.Add(colvarTipoUtilizador)

            Dim colvarEnderecoIP As New TableSchema.TableColumn(schema)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            colvarEnderecoIP.MaxLength = 255
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False
            schema.Columns.Add(colvarEnderecoIP)

            Dim colvarDataEntrada As New TableSchema.TableColumn(schema)
            colvarDataEntrada.ColumnName = "DataEntrada"
            colvarDataEntrada.DataType = DbType.DateTime
            colvarDataEntrada.MaxLength = 0
            colvarDataEntrada.AutoIncrement = False
            colvarDataEntrada.IsNullable = True
            colvarDataEntrada.IsPrimaryKey = False
            colvarDataEntrada.IsForeignKey = False
            colvarDataEntrada.IsReadOnly = False
            schema.Columns.Add(colvarDataEntrada)

            Dim colvarDataSaida As New TableSchema.TableColumn(schema)
            colvarDataSaida.ColumnName = "DataSaida"
            colvarDataSaida.DataType = DbType.DateTime
            colvarDataSaida.MaxLength = 0
            colvarDataSaida.AutoIncrement = False
            colvarDataSaida.IsNullable = True
            colvarDataSaida.IsPrimaryKey = False
            colvarDataSaida.IsForeignKey = False
            colvarDataSaida.IsReadOnly = False
            schema.Columns.Add(colvarDataSaida)

            ' CreatedOn through DeletedBy are all nullable; each date column has a HasValue
            ' companion property, and the By columns hold up to 250 characters.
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

            ' BaseSchema is assigned before the provider registration, so Schema can return it
            ' even if the registration that follows throws.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_ControloAcessos", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a query over this table; it goes through Schema, so the schema is built first if
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_ControloAcessos")> _
    Public Property PK_ControloAcessos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ControloAcessos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ControloAcessos, value)
        End Set
    End Property

    <XmlAttribute("FK_Utilizador")> _
    Public Property FK_Utilizador() As Integer
        Get
            ' A null column reads as 0, so callers cannot tell a stored 0 from no value without
            ' FK_UtilizadorHasValue.
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Utilizador)
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Assigning through this setter always stores a number; only FK_UtilizadorHasValue =
            ' False writes a null.
            SetColumnValue(Columns.FK_Utilizador, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_UtilizadorHasValue() As Boolean
        Get
            ' True only when the column holds a value, even if that value is 0.
            Return Not (GetColumnValue(Of Integer?)(Columns.FK_Utilizador) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Utilizador)
            ' False clears the column to null. True fills in 0 only when the column is null, so an
            ' existing value is kept: 7 stays 7, and null becomes 0.
            If Not value Then
                SetColumnValue(Columns.FK_Utilizador, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.FK_Utilizador, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoUtilizador")> _
    Public Property TipoUtilizador() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoUtilizador)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoUtilizador, value)
        End Set
    End Property

    <XmlAttribute("EnderecoIP")> _
    Public Property EnderecoIP() As String
        Get
            Return GetColumnValue(Of String)(Columns.EnderecoIP)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EnderecoIP, value)
        End Set
    End Property

    <XmlAttribute("DataEntrada")> _
    Public Property DataEntrada() As Date
        Get
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DataEntrada)
            If Not prop.HasValue Then
                ' A null date reads as 1 January 1900, which callers must treat as "no date"
                ' unless they check DataEntradaHasValue.
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DataEntrada, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataEntradaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of DateTime?)(Columns.DataEntrada) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DataEntrada)
            If Not value Then
                SetColumnValue(Columns.DataEntrada, Nothing)
            ElseIf value And Not prop.HasValue Then
                ' Setting the flag to True on a null column stores the same 1900-01-01 fallback
                ' date that the getter returns.
                SetColumnValue(Columns.DataEntrada, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DataSaida")> _
    Public Property DataSaida() As Date
        Get
            ' Same null-to-1900-01-01 mapping as DataEntrada; DataSaidaHasValue tells a real date
            ' from the fallback.
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DataSaida)
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DataSaida, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataSaidaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of DateTime?)(Columns.DataSaida) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DataSaida)
            If Not value Then
                SetColumnValue(Columns.DataSaida, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.DataSaida, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' Same null-to-1900-01-01 mapping as DataEntrada.
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' Text columns read back Nothing when null; unlike the number and date columns, there
            ' is no fallback value or HasValue flag.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            ' Same null-to-1900-01-01 mapping as DataEntrada.
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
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
    Public Property DeletedOn() As Date
        Get
            ' Same null-to-1900-01-01 mapping as DataEntrada; DeletedOnHasValue tells a real date
            ' from the fallback.
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            Dim prop As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not prop.HasValue Then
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

#Region "Insert and Update"

    ''' <summary>
    ''' Every number and date argument goes through a non-nullable setter, so the inserted row never
    ''' has null in those columns. To store 1900-01-01 the caller must pass that date explicitly.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varDataEntrada As Date, ByVal varDataSaida As Date, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the record new, so Save
        ' performs an insert.
        Dim item As New I_ControloAcessos()
        item.FK_Utilizador = varFK_Utilizador
        item.TipoUtilizador = varTipoUtilizador
        item.EnderecoIP = varEnderecoIP
        item.DataEntrada = varDataEntrada
        item.DataSaida = varDataSaida
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request the name of the request's user is used for the save, and otherwise
        ' the thread principal's name; in both cases that is the value passed to Save.
        If (HttpContext.Current IsNot Nothing) Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row identified by varPK_ControloAcessos without reading it
    ''' first, so any value not passed in is replaced by what the caller supplies.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ControloAcessos As Integer, ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varDataEntrada As Date, ByVal varDataSaida As Date, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New I_ControloAcessos()
        item.PK_ControloAcessos = varPK_ControloAcessos
        item.FK_Utilizador = varFK_Utilizador
        item.TipoUtilizador = varTipoUtilizador
        item.EnderecoIP = varEnderecoIP
        item.DataEntrada = varDataEntrada
        item.DataSaida = varDataSaida
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clears the new flag that the constructor set, so Save writes to the existing key instead
        ' of inserting.
        item.IsNew = False
        If (HttpContext.Current IsNot Nothing) Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Column name strings passed to GetColumnValue and SetColumnValue; each one must match a
    ''' ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_ControloAcessos As String = "PK_ControloAcessos"
        Public Shared FK_Utilizador As String = "FK_Utilizador"
        Public Shared TipoUtilizador As String = "TipoUtilizador"
        Public Shared EnderecoIP As String = "EnderecoIP"
        Public Shared DataEntrada As String = "DataEntrada"
        Public Shared DataSaida As String = "DataSaida"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure

#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_ControloAcessosColumn() As TableSchema.TableColumn
        Get
            ' The index is the position in which GetTableSchema adds the column, so adding or
            ' reordering columns there changes which column each of these properties returns.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_UtilizadorColumn() As TableSchema.TableColumn
        Get
            ' Position 1 is FK_Utilizador, the second column added in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoUtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DataEntradaColumn() As TableSchema.TableColumn
        Get
            ' Positions 4 to 11 follow the order DataEntrada, DataSaida, CreatedOn, CreatedBy,
            ' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DataSaidaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Position 11 is the last of the twelve columns added in GetTableSchema.
            Return Schema.Columns(11)
        End Get
    End Property

#End Region

End Class
End Namespace
