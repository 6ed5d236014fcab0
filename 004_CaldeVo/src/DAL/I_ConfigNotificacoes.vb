' Maps the I_ConfigNotificacoes table of the Inventario data provider onto a SubSonic ActiveRecord
' class and a matching ActiveList collection. Every constructor first builds the table schema
' once, caches it in BaseSchema and registers it with the provider. The typed properties, the
' positional column accessors and CreateQuery all read through that schema. Properties read and
' write values by the name strings held in the Columns structure, turning database nulls into
' False or 1 January 1900, with separate HasValue switches for the nullable columns. The
' collection's Filter trims already loaded items in memory against the list's equality conditions,
' and the shared Insert and Update helpers build a record from parameters and save it under the
' current user's name.
Option Strict Off

Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities


Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_ConfigNotificacoes class.
''' </summary>
<Serializable()> _
Public Class I_ConfigNotificacoesCollection
    Inherits ActiveList(Of I_ConfigNotificacoes, I_ConfigNotificacoesCollection)

    ''' <summary>
    ''' Removes from this list, in place, every loaded item that fails any Equals condition in
    ''' wheres. Each condition's ColumnName is looked up by reflection as a property of the item, so
    ''' it only matches where property names equal column names, as they do for every column of
    ''' I_ConfigNotificacoes. Conditions with any other comparison never remove an item.
    ''' </summary>
    Public Function Filter() As I_ConfigNotificacoesCollection
        ' Walks from the last index down so that removing the current item does not shift the
        ' indexes still to be visited; with three items where item 2 is removed, index 1 and then
        ' index 0 are still read in turn.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_ConfigNotificacoes = Me(i)
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If p.CanRead Then
                    ' GetValue goes through the typed properties below, so a null Ativo is
                    ' compared as False and a null date as 1 January 1900.
                    Dim value As Object = p.GetValue(item, Nothing)
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals compares the boxed property value with the parameter
                            ' value, so a condition Ativo = True removes an item whose Ativo reads
                            ' False, including one whose column is null.
                            If Not Object.Equals(value, Where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once the item is removed, no further conditions are checked for it, so it is
                    ' never removed a second time.
                    Exit For
                End If
            Next
        Next
        ' The same instance is returned, so the caller's list is changed as well as the result.
        Return Me
    End Function


End Class

'''<summary>
''' This is an ActiveRecord class which wraps the I_ConfigNotificacoes table.
'''</summary>
<Serializable()> _
Public Class I_ConfigNotificacoes
    Inherits ActiveRecord(Of I_ConfigNotificacoes)
#Region ".ctors and Default Settings"


    ''' <summary>
    ''' Blank record for inserting; the schema is prepared before defaults are applied, so the
    ''' column list exists when SetDefaults and MarkNew run.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True the defaults come from ForceDefaults instead of
    ''' SetDefaults; when False no defaults are applied at all, and the record is still marked new.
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
    ''' Loads the row whose key column PK_ConfigNotificacoes equals keyID, after the schema and
    ''' defaults are set up.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a record matching a database column name and value through LoadByParam; the names in
    ''' Columns are the valid column names for this table.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared entry point used by every constructor and by Schema to make sure the table definition
    ''' exists before any column is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Returns a ISchemaTable object based on the I_ConfigNotificacoes table.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on demand when no constructor has run yet, so shared callers such
            ' as CreateQuery and the column accessors work without an instance.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the definition only while IsSchemaInitialized is false, so later constructions reuse
    ''' the cached BaseSchema instead of rebuilding it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim _table As TableSchema.Table = New TableSchema.Table("I_ConfigNotificacoes", TableType.Table, DataService.GetInstance("Inventario"))
            ' The table sits in the dbo schema of the Inventario provider, the same provider it is
            ' registered with at the end.
            _table.Columns = New TableSchema.TableColumnCollection()
            _table.SchemaName = "dbo"
            'columns
            Dim colvarPKConfigNotificacoes As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarPKConfigNotificacoes
                .ColumnName = "PK_ConfigNotificacoes"
                .DataType = DbType.Int32
                .MaxLength = 0
                ' The key is an identity column filled by the database, which is why Insert never
                ' sets PK_ConfigNotificacoes.
                .AutoIncrement = True
                .IsNullable = False
                .IsPrimaryKey = True
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarPKConfigNotificacoes)

            Dim colvarTipoNotificacao As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarTipoNotificacao
                .ColumnName = "TipoNotificacao"
                .DataType = DbType.AnsiString
                .MaxLength = 100
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarTipoNotificacao)

            Dim colvarAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarAtivo
                .ColumnName = "Ativo"
                .DataType = DbType.Boolean
                .MaxLength = 0
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarAtivo)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarDescricao
                .ColumnName = "Descricao"
                .DataType = DbType.AnsiString
                .MaxLength = 500
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarDescricao)

            Dim colvarIdentificador As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarIdentificador
                .ColumnName = "Identificador"
                .DataType = DbType.AnsiString
                .MaxLength = 150
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarIdentificador)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarCreatedOn
                .ColumnName = "CreatedOn"
                .DataType = DbType.DateTime
                .MaxLength = 0
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarCreatedBy
                .ColumnName = "CreatedBy"
                .DataType = DbType.AnsiString
                .MaxLength = 250
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarModifiedOn
                .ColumnName = "ModifiedOn"
                .DataType = DbType.DateTime
                .MaxLength = 0
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarModifiedBy
                .ColumnName = "ModifiedBy"
                .DataType = DbType.AnsiString
                .MaxLength = 250
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarDeletedOn
                .ColumnName = "DeletedOn"
                .DataType = DbType.DateTime
                .MaxLength = 0
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_table)
            With colvarDeletedBy
                .ColumnName = "DeletedBy"
                .DataType = DbType.AnsiString
                .MaxLength = 250
                .AutoIncrement = False
                .IsNullable = True
                .IsPrimaryKey = False
                .IsForeignKey = False
                .IsReadOnly = False
            End With
            _table.Columns.Add(colvarDeletedBy)


            ' Cached before registration so that Schema and the column accessors return this table
            ' from now on.
            BaseSchema = _table
            'save this schema to our system
            DataService.Providers("Inventario").AddSchema("I_ConfigNotificacoes", _table)

        End If
    End Sub


    ''' <summary>
    ''' Returns a new Query bound to this table, building the schema first through Schema if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_ConfigNotificacoes")> _
    Public Property PK_ConfigNotificacoes() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ConfigNotificacoes)
        End Get
        Set(Value As Integer)
            SetColumnValue(Columns.PK_ConfigNotificacoes, Value)
        End Set
    End Property


    <XmlAttribute("TipoNotificacao")> _
    Public Property TipoNotificacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoNotificacao)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.TipoNotificacao, Value)
        End Set
    End Property


    <XmlAttribute("Ativo")> _
    Public Property Ativo() As Boolean
        Get
            ' A null Ativo column reads as False, so this value cannot tell a stored False from a
            ' null; AtivoHasValue tells them apart.
            Dim _value As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo)
            If Not _value.HasValue Then
                Return False
            Else
                Return _value.Value
            End If
        End Get
        Set(Value As Boolean)
            ' Setting this property always stores a non-null value; only AtivoHasValue can make
            ' the column null again.
            SetColumnValue(Columns.Ativo, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AtivoHasValue As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo).HasValue
        End Get
        Set(Value As Boolean)
            ' Setting False clears the column to null; setting True stores False only when the
            ' column is null and otherwise keeps the stored value, so True on a column holding
            ' True leaves True.
            Dim _hasValue As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativo)
            If Not Value Then
                SetColumnValue(Columns.Ativo, Nothing)
            ElseIf Value And Not _hasValue.HasValue Then
                SetColumnValue(Columns.Ativo, False)
            End If
        End Set
    End Property


    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.Descricao, Value)
        End Set
    End Property


    <XmlAttribute("Identificador")> _
    Public Property Identificador() As String
        Get
            Return GetColumnValue(Of String)(Columns.Identificador)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.Identificador, Value)
        End Set
    End Property


    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' A null CreatedOn reads as 1 January 1900, the same date CreatedOnHasValue writes
            ' when switched on, so that date and a null read alike.
            Dim _value As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not _value.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return _value.Value
            End If
        End Get
        Set(Value As Date)
            ' Any Date passed here is stored as a value; clearing the column is done through
            ' CreatedOnHasValue.
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn).HasValue
        End Get
        Set(Value As Boolean)
            ' False nulls the column; True fills a null column with 1 January 1900 and leaves an
            ' existing date unchanged.
            Dim _hasValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
            If Not Value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf Value And Not _hasValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.CreatedBy, Value)
        End Set
    End Property


    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            ' A null ModifiedOn reads as 1 January 1900, matching the date ModifiedOnHasValue
            ' writes.
            Dim _value As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not _value.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return _value.Value
            End If
        End Get
        Set(Value As Date)
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn).HasValue
        End Get
        Set(Value As Boolean)
            ' False nulls the column; True writes 1 January 1900 only when the column is null.
            Dim _hasValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
            If Not Value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf Value And Not _hasValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.ModifiedBy, Value)
        End Set
    End Property


    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As Date
        Get
            ' A null DeletedOn reads as 1 January 1900, so that date and a null read alike.
            Dim _value As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
            If Not _value.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return _value.Value
            End If
        End Get
        Set(Value As Date)
            SetColumnValue(Columns.DeletedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn).HasValue
        End Get
        Set(Value As Boolean)
            ' False nulls the column; True writes 1 January 1900 only when the column is null and
            ' otherwise keeps the stored date.
            Dim _hasValue As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
            If Not Value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf Value And Not _hasValue.HasValue Then
                SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property


    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(Value As String)
            SetColumnValue(Columns.DeletedBy, Value)
        End Set
    End Property


#End Region


#Region "ForeignKey Properties"

#End Region

#Region "ActiveRecord Methods"

    ''' <summary>
    ''' Builds a new record from the given values and saves it under the name of the current web
    ''' user, or of the thread's principal when there is no HttpContext. The date parameters are
    ''' non-nullable Date values, so every date column is stored with a value.
    ''' </summary>
    Public Shared Sub Insert(ByVal varTipoNotificacao As String, ByVal varAtivo As Boolean, ByVal varDescricao As String, ByVal varIdentificador As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New I_ConfigNotificacoes()
        item.TipoNotificacao = varTipoNotificacao
        item.Ativo = varAtivo
        item.Descricao = varDescricao
        item.Identificador = varIdentificador
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes the row with the given key without reading it first; every column is set from the
    ''' parameters, including the audit dates and names.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_ConfigNotificacoes As Integer, ByVal varTipoNotificacao As String, ByVal varAtivo As Boolean, ByVal varDescricao As String, ByVal varIdentificador As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New I_ConfigNotificacoes()
        item.PK_ConfigNotificacoes = varPK_ConfigNotificacoes
        item.TipoNotificacao = varTipoNotificacao
        item.Ativo = varAtivo
        item.Descricao = varDescricao
        item.Identificador = varIdentificador
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Marks the record as existing so that Save treats it as an update of that key rather than
        ' an insert.
        item.IsNew = False
        ' The web identity is used when a request context exists; outside a request the thread
        ' principal supplies the name passed to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Table Columns Struct"

    ''' <summary>
    ''' Column accessors index Schema.Columns by position, so each index from 0 to 10 must match the
    ''' order in which GetTableSchema adds the columns.
    ''' </summary>
    Public Shared ReadOnly Property PK_ConfigNotificacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property


    Public Shared ReadOnly Property TipoNotificacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property


    Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property


    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property


    Public Shared ReadOnly Property IdentificadorColumn() As TableSchema.TableColumn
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

    ''' <summary>
    ''' Name strings passed to GetColumnValue and SetColumnValue; each must equal a ColumnName given
    ''' in GetTableSchema, and the matching property names are what Filter looks up by reflection.
    ''' </summary>
    Public Structure Columns

        Public Reserved As Integer

        Public Shared PK_ConfigNotificacoes As String = "PK_ConfigNotificacoes"
        Public Shared TipoNotificacao As String = "TipoNotificacao"
        Public Shared Ativo As String = "Ativo"
        Public Shared Descricao As String = "Descricao"
        Public Shared Identificador As String = "Identificador"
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
