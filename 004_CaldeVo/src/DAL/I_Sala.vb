' Provides a SubSonic ActiveRecord entity for one table, together with a list type for its rows.
' The list's Filter removes rows in memory by reading each row's properties through reflection and
' comparing them against the list's stored where-criteria. The entity builds its schema once and
' registers it with the "Inventario" provider; every constructor and the Schema property go
' through SetSQLProps so that later defaults, loads and saves can find it. Nullable date and
' integer columns appear as plain values with a null substitute and a paired HasValue flag. Insert
' and Update build a fresh instance and save it under the current user's name.
Imports System.Data
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
' <summary>
' Strongly-typed collection for the I_Sala class.
' </summary>
<Serializable()> _
Public Class I_SalaCollection
    Inherits ActiveList(Of I_Sala, I_SalaCollection)

    ''' <summary>
    ''' Starts as an empty list; rows and criteria are added by the inherited ActiveList members.
    ''' </summary>
    Public Sub New()
    End Sub


    '''' <summary>
    '''' Filters an existing collection based on the set criteria.  This is an in-memory filter
    '''' </summary>
    '''' <returns>I_SalaCollection</returns>
    Public Function Filter() As I_SalaCollection
        ' Walks backwards so that removing the row at index i does not shift any row that has not
        ' been visited yet.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Sala = Me(i)
            ' Each criterion in wheres is checked in turn, and the first one that fails removes
            ' the row, so all criteria must hold for a row to stay.
            For Each w As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False

                ' w.ColumnName must name a public property of I_Sala, such as "FK_Piso",
                ' because matching is by property name.
                Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                ' Write-only properties are skipped, so a criterion on such a property never
                ' removes a row.
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Comparison.Equals is evaluated; criteria with any other comparison
                    ' leave the row in place.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values by type and value: an Integer 3
                            ' property matches an Integer 3 parameter, but not a Long 3, because
                            ' the boxed types differ.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                        Case Else
                    End Select
                End If

                If remove Then
                    ' Exit For stops checking further criteria for the row that was just removed.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns the same list instance, changed in place, so the caller's original list is
        ' filtered too.
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the I_Sala table.
''' </summary>
<Serializable()> _
Public Class I_Sala
    Inherits ActiveRecord(Of I_Sala)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved row: the schema comes first because SetDefaults and MarkNew rely on it,
    ''' and MarkNew makes Save insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With False, no defaults are applied, because SetDefaults is skipped on this path; with True,
    ''' ForceDefaults applies them. Either way the row is marked new.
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
    ''' Loads an existing row by primary key; MarkNew is not called, so the loaded state stands.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row where the named column equals columnValue; use a name from the Columns
    ''' structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region "Schema and Query Accessor      "

    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Lazy initialization, so shared members such as CreateQuery and the column accessors work
    ''' without an instance.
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
        ' IsSchemaInitialized keeps the schema from being rebuilt and re-registered on every
        ' construction.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("I_Sala", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKSala As New TableSchema.TableColumn(schema)
            colvarPKSala.ColumnName = "PK_Sala"
            colvarPKSala.DataType = DbType.Int32
            colvarPKSala.MaxLength = 0
            ' The database assigns PK_Sala, which is why Insert leaves it unset.
            colvarPKSala.AutoIncrement = True
            colvarPKSala.IsNullable = False
            colvarPKSala.IsPrimaryKey = True
            colvarPKSala.IsForeignKey = False
            colvarPKSala.IsReadOnly = False

            schema.Columns.Add(colvarPKSala)

            Dim colvarDescricao As New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            ' Non-Unicode text up to 500 characters.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 500
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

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
            ' CreatedBy and ModifiedBy here are non-Unicode text limited to 50 characters.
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

            Dim colvarFKPiso As New TableSchema.TableColumn(schema)
            ' Nullable Int32; the FK_Piso property reads a null here as 0.
            colvarFKPiso.ColumnName = "FK_Piso"
            colvarFKPiso.DataType = DbType.Int32
            colvarFKPiso.MaxLength = 0
            colvarFKPiso.AutoIncrement = False
            colvarFKPiso.IsNullable = True
            colvarFKPiso.IsPrimaryKey = False
            colvarFKPiso.IsForeignKey = False
            colvarFKPiso.IsReadOnly = False

            schema.Columns.Add(colvarFKPiso)

            ' The Add order above fixes the ordinals used by the column accessors: PK_Sala 0,
            ' Descricao 1, CreatedOn 2, CreatedBy 3, ModifiedOn 4, ModifiedBy 5, FK_Piso 6.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Sala", schema)
        End If
    End Sub

    ''' <summary>
    ''' Uses Schema rather than BaseSchema so that the schema is built before the Query needs it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_Sala")> _
    Public Property PK_Sala() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Sala)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Sala, value)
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


    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null column reads as a fixed placeholder DateTime; CreatedOnHasValue distinguishes
            ' a real null from a stored value equal to that placeholder.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not current.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return current.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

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
            ' False stores null, and True writes the placeholder only if the column is null, so an
            ' existing value survives setting True.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not current.HasValue Then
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
            ' A null ModifiedOn reads as the same placeholder DateTime used for CreatedOn.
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
            ' Mirrors CreatedOnHasValue: clearing stores null, and setting True fills only an
            ' empty column.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not current.HasValue Then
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


    <XmlAttribute("FK_Piso")> _
    Public Property FK_Piso() As Integer
        Get
            ' Null reads as 0, so a caller cannot tell a null FK_Piso from a stored 0 without
            ' checking FK_PisoHasValue.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
            If Not current.HasValue Then
                Return 0
            Else
                Return current.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Piso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_PisoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' For example, a column holding 4 stays 4 after setting True; a null column becomes 0
            ' after setting True, and any value becomes null after setting False.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
            If Not value Then
                SetColumnValue(Columns.FK_Piso, Nothing)
            ElseIf value And Not current.HasValue Then
                SetColumnValue(Columns.FK_Piso, 0)
            End If
        End Set
    End Property


#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Parameters follow this table's column order, with CreatedBy before ModifiedOn, which differs
    ''' from the order in other tables' Insert methods. The new record is saved so the database
    ''' assigns PK_Sala.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Piso As Integer)
        Dim item As New I_Sala()

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FK_Piso = varFK_Piso

        ' With no web request in progress, the user name for Save comes from the thread principal
        ' instead of the HTTP user.
        If Not HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds the record from the arguments alone, without loading the row, so every column,
    ''' including CreatedOn and CreatedBy, is replaced with what the caller passes.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_Sala As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Piso As Integer)
        Dim item As New I_Sala()
        item.PK_Sala = varPK_Sala
        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.FK_Piso = varFK_Piso

        ' Setting IsNew to False makes Save update the row identified by PK_Sala instead of
        ' inserting a new one.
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
    ''' Returns the column at ordinal 0; each accessor here depends on the Add order in
    ''' GetTableSchema staying unchanged.
    ''' </summary>
    Public Shared ReadOnly Property PK_SalaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    ''' <summary>
    ''' Ordinal 2 in this table, since CreatedOn is added before CreatedBy.
    ''' </summary>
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

    Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name strings used by every property accessor; each must equal the ColumnName set for
    ''' that column in GetTableSchema, including the capitalised PK_Sala and FK_Piso.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_Sala As String = "PK_Sala"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared FK_Piso As String = "FK_Piso"
    End Structure

#End Region
End Class
End Namespace
