' Wraps one row of the I_DetalhesOcorrencia table, held by the "Inventario" data provider, as a
' SubSonic ActiveRecord with twelve columns. The table schema is built once, on first need, by
' SetSQLProps and GetTableSchema. It is stored in BaseSchema and registered with the provider, and
' every constructor calls SetSQLProps before it sets defaults or loads data. Each property reads
' and writes through GetColumnValue and SetColumnValue, keyed by the names in the Columns
' structure. Nullable integer and date columns appear as non-nullable values with a placeholder, 0
' or 1900-01-01, and a paired HasValue flag tells whether the column is really NULL. The shared
' Insert and Update methods build a fresh instance and Save it under the current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_DetalhesOcorrencia table.
''' </summary>
<Serializable> _
Public Class I_DetalhesOcorrencia
    Inherits ActiveRecord(Of I_DetalhesOcorrencia)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Order matters: the schema must exist before SetDefaults can fill column defaults, and
    ''' MarkNew comes last so the next Save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Unlike the parameterless constructor, this never calls SetDefaults. Database defaults are
    ''' applied through ForceDefaults only when useDatabaseDefaults is True, and with False no
    ''' defaults are applied at all. The instance is still marked new either way.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Single entry point for default values, shared by three of the constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose primary key equals keyID after the schema and defaults are in place.
    ''' MarkNew is not called here, so the load decides the record's state.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the record whose column named columnName matches columnValue. The name should be one
    ''' of the strings in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Safe to call repeatedly, as every constructor does, because GetTableSchema does nothing once
    ''' the schema has been initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazy accessor, so shared members such as CreateQuery and the typed column properties work
    ''' even before any instance has been constructed.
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
    ''' The IsSchemaInitialized guard means the table definition is built and registered only once.
    ''' The order of the Add calls below fixes each column's position, and the typed column
    ''' properties read those positions: PK_DetalhesOcorrencia is 0 and DeletedBy is 11.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tbl As TableSchema.Table = New TableSchema.Table("I_DetalhesOcorrencia", TableType.Table, DataService.GetInstance("Inventario"))
            tbl.Columns = New TableSchema.TableColumnCollection()
            tbl.SchemaName = "dbo"
            'columns

            Dim colvarPKDetalhesOcorrencia As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarPKDetalhesOcorrencia.ColumnName = "PK_DetalhesOcorrencia"
            colvarPKDetalhesOcorrencia.DataType = DbType.Int32
            colvarPKDetalhesOcorrencia.MaxLength = 0
            ' The key is auto-incremented, so Insert leaves it unset and the database supplies the
            ' value when the row is inserted.
            colvarPKDetalhesOcorrencia.AutoIncrement = True
            colvarPKDetalhesOcorrencia.IsNullable = False
            colvarPKDetalhesOcorrencia.IsPrimaryKey = True
            colvarPKDetalhesOcorrencia.IsForeignKey = False
            colvarPKDetalhesOcorrencia.IsReadOnly = False
            tbl.Columns.Add(colvarPKDetalhesOcorrencia)

            ' Declared as a nullable integer and marked neither primary nor foreign key in this
            ' schema. NULL is therefore a legal stored value, which the property pair
            ' FK_Ocorrencia and FK_OcorrenciaHasValue has to represent.
            Dim colvarFKOcorrencia As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarFKOcorrencia.ColumnName = "FK_Ocorrencia"
            colvarFKOcorrencia.DataType = DbType.Int32
            colvarFKOcorrencia.MaxLength = 0
            colvarFKOcorrencia.AutoIncrement = False
            colvarFKOcorrencia.IsNullable = True
            colvarFKOcorrencia.IsPrimaryKey = False
            colvarFKOcorrencia.IsForeignKey = False
            colvarFKOcorrencia.IsReadOnly = False
            tbl.Columns.Add(colvarFKOcorrencia)

            Dim colvarEmissor As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarEmissor.ColumnName = "Emissor"
            ' AnsiString columns map to non-Unicode text. Emissor and Assunto allow up to 255
            ' characters.
            colvarEmissor.DataType = DbType.AnsiString
            colvarEmissor.MaxLength = 255
            colvarEmissor.AutoIncrement = False
            colvarEmissor.IsNullable = True
            colvarEmissor.IsPrimaryKey = False
            colvarEmissor.IsForeignKey = False
            colvarEmissor.IsReadOnly = False
            tbl.Columns.Add(colvarEmissor)

            Dim colvarDataHora As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarDataHora.ColumnName = "DataHora"
            colvarDataHora.DataType = DbType.DateTime
            colvarDataHora.MaxLength = 0
            colvarDataHora.AutoIncrement = False
            colvarDataHora.IsNullable = True
            colvarDataHora.IsPrimaryKey = False
            colvarDataHora.IsForeignKey = False
            colvarDataHora.IsReadOnly = False
            tbl.Columns.Add(colvarDataHora)

            Dim colvarAssunto As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarAssunto.ColumnName = "Assunto"
            colvarAssunto.DataType = DbType.AnsiString
            colvarAssunto.MaxLength = 255
            colvarAssunto.AutoIncrement = False
            colvarAssunto.IsNullable = True
            colvarAssunto.IsPrimaryKey = False
            colvarAssunto.IsForeignKey = False
            colvarAssunto.IsReadOnly = False
            tbl.Columns.Add(colvarAssunto)

            Dim colvarTextoNota As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarTextoNota.ColumnName = "TextoNota"
            colvarTextoNota.DataType = DbType.AnsiString
            ' Integer.MaxValue marks TextoNota as unbounded text, unlike the fixed 255 and 250
            ' lengths of the other text columns.
            colvarTextoNota.MaxLength = Integer.MaxValue
            colvarTextoNota.AutoIncrement = False
            colvarTextoNota.IsNullable = True
            colvarTextoNota.IsPrimaryKey = False
            colvarTextoNota.IsForeignKey = False
            colvarTextoNota.IsReadOnly = False
            tbl.Columns.Add(colvarTextoNota)

            ' The six audit columns below, CreatedOn through DeletedBy, are all nullable. The
            ' three By columns allow 250 characters, and the three On columns are dates handled
            ' with the 1900-01-01 placeholder.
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

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            tbl.Columns.Add(colvarCreatedBy)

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

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            tbl.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            tbl.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            tbl.Columns.Add(colvarDeletedBy)


            ' BaseSchema is assigned before registration so that later Schema reads return this
            ' table. Registering it with the provider lets queries that look the table up by name
            ' find the same definition.
            BaseSchema = tbl
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_DetalhesOcorrencia", tbl)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so a query can be created before any instance
    ''' has built the schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_DetalhesOcorrencia")> _
    Public Property PK_DetalhesOcorrencia() As Integer
        Get
            ' No null handling is needed here because the key column is declared non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_DetalhesOcorrencia)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DetalhesOcorrencia, value)
        End Set
    End Property

    <XmlAttribute("FK_Ocorrencia")> _
    Public Property FK_Ocorrencia() As Integer
        Get
            ' A NULL column reads as 0, so 0 cannot be told apart from a missing value by this
            ' property alone; check FK_OcorrenciaHasValue for that. The column is read twice: once
            ' to test for Nothing and once to return the value.
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ocorrencia) Is Nothing, 0, GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ocorrencia))
        End Get
        Set(ByVal value As Integer)
            ' Always stores a real integer, so assigning 0 writes 0 and not NULL. Clearing the
            ' column has to go through FK_OcorrenciaHasValue.
            SetColumnValue(Columns.FK_Ocorrencia, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_OcorrenciaHasValue() As Boolean
        Get
            ' True exactly when the stored column is not NULL, whatever the value is, including 0.
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ocorrencia) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes Nothing, so the column becomes NULL. Setting True writes 0 only
            ' when the column is currently NULL and otherwise leaves the existing value alone. For
            ' example, a stored 7 stays 7 after True, and a NULL becomes 0.
            Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ocorrencia)
            If (Not value) Then
                SetColumnValue(Columns.FK_Ocorrencia, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_Ocorrencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Emissor")> _
    Public Property Emissor() As String
        Get
            ' Returned as stored, which means a NULL column comes back as Nothing rather than an
            ' empty string.
            Return GetColumnValue(Of String)(Columns.Emissor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Emissor, value)
        End Set
    End Property

    <XmlAttribute("DataHora")> _
    Public Property DataHora() As DateTime
        Get
            ' A NULL column reads as 1900-01-01, so that date is ambiguous. Use DataHoraHasValue
            ' to tell a real 1900-01-01 from a missing value.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DataHora) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Nullable(Of DateTime))(Columns.DataHora))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime cannot be Nothing, so this setter always stores a date. Setting the column
            ' to NULL is only possible through DataHoraHasValue = False.
            SetColumnValue(Columns.DataHora, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataHoraHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DataHora) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as FK_OcorrenciaHasValue, with 1900-01-01 as the value written when True
            ' is set on a NULL column. An existing date is kept unchanged.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataHora)
            If (Not value) Then
                SetColumnValue(Columns.DataHora, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.DataHora, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("Assunto")> _
    Public Property Assunto() As String
        Get
            Return GetColumnValue(Of String)(Columns.Assunto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Assunto, value)
        End Set
    End Property

    <XmlAttribute("TextoNota")> _
    Public Property TextoNota() As String
        Get
            ' Unbounded text; like the other string properties, a NULL column reads as Nothing.
            Return GetColumnValue(Of String)(Columns.TextoNota)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TextoNota, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Same NULL-to-1900-01-01 placeholder as DataHora, so test CreatedOnHasValue before
            ' trusting the date.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL. True fills in 1900-01-01 only if the column is
            ' currently NULL.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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
            ' Reads 1900-01-01 when the column is NULL; ModifiedOnHasValue tells the two cases
            ' apart.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same clear-or-fill rule as the other HasValue setters, using 1900-01-01
            ' as the fill value.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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
            ' A NULL DeletedOn reads as 1900-01-01, so code that checks for a deleted record by
            ' date should use DeletedOnHasValue instead.
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            ' False makes DeletedOn NULL. True sets it to 1900-01-01 only when no date is stored
            ' yet.
            Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If (Not value) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not val.HasValue Then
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


#Region "Inserted/Updated Overrides"
    '''<summary>
    '''Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Ocorrencia As Integer, ByVal varEmissor As String, varDataHora As DateTime, ByVal varAssunto As String, ByVal varTextoNota As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' The parameterless constructor marks the instance new, so Save performs an insert. The
        ' key is never assigned here and comes from the auto-increment column. Because every date
        ' parameter is a non-nullable DateTime and the FK is an Integer, this path writes a value
        ' to each of those columns and never NULL.
        Dim item As I_DetalhesOcorrencia = New I_DetalhesOcorrencia()

        item.FK_Ocorrencia = varFK_Ocorrencia
        item.Emissor = varEmissor
        item.DataHora = varDataHora

        item.Assunto = varAssunto
        item.TextoNota = varTextoNota

        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request's user when an HttpContext
        ' exists, and from the current thread's principal otherwise, such as in a non-web caller.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    '''Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_DetalhesOcorrencia As Integer, ByVal varFK_Ocorrencia As Integer, ByVal varEmissor As String, varDataHora As DateTime, ByVal varAssunto As String, ByVal varTextoNota As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        ' No existing row is loaded first. A fresh instance receives the key and every column
        ' value from the parameters, so the values passed in are what get saved for the row with
        ' that key.
        Dim item As I_DetalhesOcorrencia = New I_DetalhesOcorrencia()

        item.PK_DetalhesOcorrencia = varPK_DetalhesOcorrencia
        item.FK_Ocorrencia = varFK_Ocorrencia
        item.Emissor = varEmissor
        item.DataHora = varDataHora

        item.Assunto = varAssunto
        item.TextoNota = varTextoNota

        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Must be set before Save. Without it the instance would still be marked new, and Save
        ' would try to insert instead of updating the row identified by varPK_DetalhesOcorrencia.
        item.IsNew = False

        ' The audit user name is chosen the same way as in Insert.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"
    Public Shared ReadOnly Property PK_DetalhesOcorrenciaColumn() As TableSchema.TableColumn
        Get
            ' The typed column properties index Schema.Columns by position, so they stay correct
            ' only while the Add order in GetTableSchema is unchanged. Reordering those calls
            ' would make each property return a different column.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_OcorrenciaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property EmissorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DataHoraColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property AssuntoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property TextoNotaColumn() As TableSchema.TableColumn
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
            Return Schema.Columns(11)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used as keys for GetColumnValue and SetColumnValue. They are Shared
    ''' fields on a Structure, and a Visual Basic Structure must declare at least one instance
    ''' member, which is what x is.
    ''' </summary>
    Public Structure Columns

        Dim x As Int32
        Public Shared PK_DetalhesOcorrencia As String = "PK_DetalhesOcorrencia"
        Public Shared FK_Ocorrencia As String = "FK_Ocorrencia"
        Public Shared Emissor As String = "Emissor"
        Public Shared DataHora As String = "DataHora"
        Public Shared Assunto As String = "Assunto"
        Public Shared TextoNota As String = "TextoNota"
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
