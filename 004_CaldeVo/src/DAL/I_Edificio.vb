' Maps the I_Edificio table of the "Inventario" data provider to a SubSonic ActiveRecord, so each
' instance holds one row's column values and can save them back. The table schema is built once by
' GetTableSchema and registered with the provider. Every constructor, the Schema property and
' CreateQuery reach it through SetSQLProps before any column value is touched. Typed properties
' read and write values by the names in the Columns structure, and nullable date and integer
' columns are shown as non-null values with a fallback plus a matching HasValue flag. Shared
' Insert and Update build a record from their arguments and save it under the current web or
' thread user name.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Caching
Imports System.Xml.Serialization

Namespace DAL
' <summary>
' This is an ActiveRecord class which wraps the I_Edificio table.
' </summary>
<Serializable()> _
Public Class I_Edificio
    Inherits ActiveRecord(Of I_Edificio)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an empty record in a fixed order: the schema is set up first so there are columns
    ''' for defaults and values to attach to, then defaults are applied, and MarkNew makes a later
    ''' Save insert a row.
    ''' </summary>
    Public Sub New()

        SetSQLProps()
        InitSetDefaults()
        MarkNew()

    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults True, ForceDefaults is called instead of SetDefaults. With False,
    ''' neither runs, unlike the parameterless constructor.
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
    ''' Loads an existing row by its primary key value. The schema is set up before the load so the
    ''' key column is known.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Loads the row whose named column equals columnValue. Pass one of the Columns name strings so
    ''' the name matches the schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)

    End Sub

    ''' <summary>
    ''' Every constructor and the Schema property go through here. After the first build,
    ''' GetTableSchema skips its work, so repeated calls only cost a flag check.
    ''' </summary>
    Protected Shared Sub SetSQLProps()

        GetTableSchema()

    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on demand if nothing has set BaseSchema yet, so shared members such as
    ''' CreateQuery and the column accessors work before any instance exists.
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
    ''' The column list is built only while IsSchemaInitialized is False. The order in which columns
    ''' are added fixes the indexes 0 to 6 read by the Shared Columns properties, so adding or
    ''' reordering columns means updating those indexes too.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_Edificio", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKEdificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKEdificio.ColumnName = "PK_Edificio"
            colvarPKEdificio.DataType = DbType.Int32
            colvarPKEdificio.MaxLength = 0
            ' PK_Edificio is an auto-increment, non-nullable primary key, so a new row gets its
            ' value from the database rather than from the caller.
            colvarPKEdificio.AutoIncrement = True
            colvarPKEdificio.IsNullable = False
            colvarPKEdificio.IsPrimaryKey = True
            colvarPKEdificio.IsForeignKey = False
            colvarPKEdificio.IsReadOnly = False

            schema.Columns.Add(colvarPKEdificio)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            ' AnsiString maps to a non-Unicode character column, capped here at 500 characters.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 500
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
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
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            Dim colvarFkEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEntidade.ColumnName = "Fk_Entidade"
            colvarFkEntidade.DataType = DbType.Int32
            colvarFkEntidade.MaxLength = 0
            colvarFkEntidade.AutoIncrement = False
            ' Fk_Entidade is nullable and carries no foreign-key flag. The Fk_Entidade property
            ' maps a null value to 0 when read.
            colvarFkEntidade.IsNullable = True
            colvarFkEntidade.IsPrimaryKey = False
            colvarFkEntidade.IsForeignKey = False
            colvarFkEntidade.IsReadOnly = False

            schema.Columns.Add(colvarFkEntidade)

            ' The Schema property returns BaseSchema, and the query and column accessors read
            ' their column information from it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Edificio", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    Public Shared Function CreateQuery() As Query
        ' Going through Schema rather than BaseSchema means the query gets a built schema even
        ' when no instance has been created.
        Return New Query(Schema)
    End Function
#End Region

#Region "Columns Struct"
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. x fills that need,
        ''' since all the name fields are Shared.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_Edificio As String = "PK_Edificio"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_Entidade As String = "Fk_Entidade"

    End Structure

#End Region

#Region "Props"
    <XmlAttribute("PK_Edificio")> _
    Public Property PK_Edificio() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Edificio)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Edificio, value)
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
            ' A null CreatedOn reads as 1 Jan 1900 instead of failing. A stored 1900-01-01 and a
            ' null therefore look the same here, so check CreatedOnHasValue to tell them apart.
            Dim _val As Nullable(Of Date) = _
                Me.GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not _val.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return _val.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            ' This setter always stores a non-null date. Clearing the column is done through
            ' CreatedOnHasValue = False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' if we ask for a delete...
            ' let the core control know what to do when null is set
            Dim _val As Nullable(Of Date) = _
                Me.GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not _val.HasValue Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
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
            ' Same fallback as CreatedOn: a null ModifiedOn reads as 1 Jan 1900, and
            ' ModifiedOnHasValue tells the two cases apart.
            Dim _val As Nullable(Of Date) = _
                Me.GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not _val.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return _val.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' if we ask for a delete...
            ' let the core control know what to do when null is set
            Dim _val As Nullable(Of Date) = _
                Me.GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not _val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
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

    <XmlAttribute("Fk_Entidade")> _
    Public Property Fk_Entidade() As Integer
        Get
            ' A null Fk_Entidade reads as 0, which looks the same as a stored 0.
            ' Fk_EntidadeHasValue separates the two cases.
            Dim _val As Nullable(Of Integer) = _
                Me.GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
            If Not _val.HasValue Then
                Return 0
            Else
                Return _val.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_Entidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_EntidadeHasValue() As Boolean
        Get
            If Me.GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' if we ask for a delete...
            ' let the core control know what to do when null is set
            Dim _val As Nullable(Of Integer) = _
                Me.GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
            If Not value Then
                SetColumnValue(Columns.Fk_Entidade, Nothing)
            ElseIf value And Not _val.HasValue Then
                SetColumnValue(Columns.Fk_Entidade, 0)
            End If
        End Set
    End Property

#End Region

#Region "Foreign Keys"

#End Region

#Region "Reversed Relationships"

#End Region

#Region "Convenience methods"
    ''' <summary>
    ''' The parameterless constructor leaves the record marked new, so Save inserts a row. No key is
    ''' passed because the database generates PK_Edificio. The date and integer parameters are not
    ''' nullable, so this method cannot leave those columns null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFk_Entidade As Integer)
        Dim item As I_Edificio = New I_Edificio()

        item.Descricao = varDescricao

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Fk_Entidade = varFk_Entidade


        ' HttpContext.Current is Nothing outside an ASP.NET request. In that case the current
        ' thread's principal supplies the user name passed to Save.
        If HttpContext.Current Is Nothing Then
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        Else
            item.Save(HttpContext.Current.User.Identity.Name)

        End If

    End Sub


    ''' <summary>
    ''' Updates a row without loading it first. A fresh record receives the key and every column
    ''' value from the arguments, so all columns, CreatedOn and CreatedBy included, are overwritten
    ''' with what the caller passes.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_Edificio As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFk_Entidade As Integer)
        Dim item As I_Edificio = New I_Edificio()

        item.PK_Edificio = varPK_Edificio
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.Fk_Entidade = varFk_Entidade

        ' The parameterless constructor marked this record new. Clearing IsNew makes Save update
        ' the row with varPK_Edificio instead of inserting a new one.
        item.IsNew = False

        If HttpContext.Current Is Nothing Then
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        Else
            item.Save(HttpContext.Current.User.Identity.Name)

        End If

    End Sub


#End Region

#Region "Shared Columns"
    Public Shared ReadOnly Property PK_EdificioColumn() As TableSchema.TableColumn
        Get
            ' Index 0 matches the position in which GetTableSchema added PK_Edificio. The same
            ' holds for indexes 1 to 6 in the properties below.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property Fk_EntidadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

#End Region

End Class
End Namespace
