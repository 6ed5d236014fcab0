' Maps rows of the I_OcorrEncaminhamento table in the Inventario data provider to objects whose
' typed properties read and write column values through the inherited ActiveRecord value store.
' GetTableSchema builds the table description only while IsSchemaInitialized is false, keeps it in
' BaseSchema and registers it with the provider. Every constructor and the Schema getter call
' SetSQLProps first, so the schema exists before any column is touched. Nullable integer and date
' columns appear as plain values with a paired HasValue flag, and read as 0 or a fixed 1900
' placeholder when null. Shared Insert and Update build an item from their arguments and save it
' under the current web or thread user name.
Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_OcorrEncaminhamento table.
    ''' </summary>
    <Serializable()> _
    Public Class I_OcorrEncaminhamento
        Inherits ActiveRecord(Of I_OcorrEncaminhamento)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved record: the schema is prepared, the inherited SetDefaults runs, and
        ''' only then is MarkNew called, so the defaults become the starting values of a record
        ''' flagged as new.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With useDatabaseDefaults False neither SetDefaults nor ForceDefaults runs, so columns
        ''' start with no values at all; with True, ForceDefaults is used in place of the
        ''' SetDefaults path that the parameterless constructor takes.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Gives the constructors one shared call to the inherited SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key; defaults are applied first and then replaced by
        ''' whatever LoadByKey reads, so any column the load does not fill keeps its default.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row matching one column against a value; the name is expected to match a
        ''' ColumnName set in GetTableSchema, such as the strings in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' The single entry point that constructors and the Schema getter use to make sure the
        ''' table description is built before any column is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on demand when no constructor has run yet, so shared members such as
        ''' CreateQuery and the column accessors work without creating an instance.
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
        ''' Columns are added in a fixed order, and the shared Column properties further down read
        ''' them back by position 0 to 10, so moving or inserting a column here shifts every one of
        ''' those positions and must be mirrored there.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_OcorrEncaminhamento", TableType.Table, DataService.GetInstance("Inventario"))
                ' The table is bound to the Inventario data service; the same provider name is
                ' used when the finished schema is registered at the end, and the two must agree
                ' for later queries to find it.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKOcorrEncaminhamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Position 0: the identity primary key, not nullable and auto-incremented, so the
                ' database supplies its value when a new record is inserted.
                colvarPKOcorrEncaminhamento.ColumnName = "PK_OcorrEncaminhamento"
                colvarPKOcorrEncaminhamento.DataType = DbType.Int32
                colvarPKOcorrEncaminhamento.MaxLength = 0
                colvarPKOcorrEncaminhamento.AutoIncrement = True
                colvarPKOcorrEncaminhamento.IsNullable = False
                colvarPKOcorrEncaminhamento.IsPrimaryKey = True
                colvarPKOcorrEncaminhamento.IsForeignKey = False
                colvarPKOcorrEncaminhamento.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKOcorrEncaminhamento)

                ' Position 1: nullable integer, flagged as not a foreign key in this schema; its
                ' property getter turns a null into 0.
                Dim colvarFKResponsavel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKResponsavel.ColumnName = "FK_Responsavel"
                colvarFKResponsavel.DataType = DbType.Int32
                colvarFKResponsavel.MaxLength = 0
                colvarFKResponsavel.AutoIncrement = False
                colvarFKResponsavel.IsNullable = True
                colvarFKResponsavel.IsPrimaryKey = False
                colvarFKResponsavel.IsForeignKey = False
                colvarFKResponsavel.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKResponsavel)

                ' Position 2: nullable integer with the same handling as FK_Responsavel.
                Dim colvarFKResponsavelDestino As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKResponsavelDestino.ColumnName = "FK_ResponsavelDestino"
                colvarFKResponsavelDestino.DataType = DbType.Int32
                colvarFKResponsavelDestino.MaxLength = 0
                colvarFKResponsavelDestino.AutoIncrement = False
                colvarFKResponsavelDestino.IsNullable = True
                colvarFKResponsavelDestino.IsPrimaryKey = False
                colvarFKResponsavelDestino.IsForeignKey = False
                colvarFKResponsavelDestino.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKResponsavelDestino)

                ' Position 3: nullable date and time; MaxLength 0 because a fixed-size type needs
                ' no length.
                Dim colvarDataInicio As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataInicio.ColumnName = "DataInicio"
                colvarDataInicio.DataType = DbType.DateTime
                colvarDataInicio.MaxLength = 0
                colvarDataInicio.AutoIncrement = False
                colvarDataInicio.IsNullable = True
                colvarDataInicio.IsPrimaryKey = False
                colvarDataInicio.IsForeignKey = False
                colvarDataInicio.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataInicio)

                ' Position 4: nullable date and time, handled like DataInicio.
                Dim colvarDataFim As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataFim.ColumnName = "DataFim"
                colvarDataFim.DataType = DbType.DateTime
                colvarDataFim.MaxLength = 0
                colvarDataFim.AutoIncrement = False
                colvarDataFim.IsNullable = True
                colvarDataFim.IsPrimaryKey = False
                colvarDataFim.IsForeignKey = False
                colvarDataFim.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataFim)

                ' Position 5: nullable date and time, the first of the audit columns.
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

                ' Position 6: ANSI string of up to 250 characters; ModifiedBy and DeletedBy use
                ' the same shape.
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

                ' Position 7: nullable date and time.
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

                ' Position 8: ANSI string of up to 250 characters.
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

                ' Position 9: nullable date and time.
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

                ' Position 10, the last column added and the highest index used by the Column
                ' accessors.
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

                ' Publishes the finished description in BaseSchema, which the Schema property
                ' returns and every column accessor reads.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_OcorrEncaminhamento", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic query over this table; it goes through Schema rather than BaseSchema
        ''' so it also works before any instance has been created.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Read as a plain Integer because the column is declared not nullable, so there is no
        ''' HasValue companion.
        ''' </summary>
        <XmlAttribute("PK_OcorrEncaminhamento")> _
        Public Property PK_OcorrEncaminhamento() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_OcorrEncaminhamento)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_OcorrEncaminhamento, value)
            End Set
        End Property

        ''' <summary>
        ''' A null column reads as 0, so a stored 0 and a null look the same here;
        ''' FK_ResponsavelHasValue is the way to tell them apart.
        ''' </summary>
        <XmlAttribute("FK_Responsavel")> _
        Public Property FK_Responsavel() As Integer
            Get
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Responsavel)
                If Not temp.HasValue Then Return 0
                Return temp.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Responsavel, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False writes Nothing, making the column null; setting True writes 0 only when
        ''' the column is currently null, so an existing value survives. Example: a stored 7 set to
        ''' True stays 7, while a null set to True becomes 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_ResponsavelHasValue() As Boolean
            Get
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Responsavel)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Responsavel)
                If Not value Then
                    SetColumnValue(Columns.FK_Responsavel, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.FK_Responsavel, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-to-0 reading as FK_Responsavel; use FK_ResponsavelDestinoHasValue to detect a
        ''' real null.
        ''' </summary>
        <XmlAttribute("FK_ResponsavelDestino")> _
        Public Property FK_ResponsavelDestino() As Integer
            Get
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ResponsavelDestino)
                If Not temp.HasValue Then Return 0
                Return temp.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_ResponsavelDestino, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores a null; True fills a null with 0 and leaves any existing value unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_ResponsavelDestinoHasValue() As Boolean
            Get
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ResponsavelDestino)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ResponsavelDestino)
                If Not value Then
                    SetColumnValue(Columns.FK_ResponsavelDestino, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.FK_ResponsavelDestino, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null column reads as the fixed 1900 placeholder, the same value DataInicioHasValue =
        ''' True writes, so comparing the date alone cannot show whether the column is null.
        ''' </summary>
        <XmlAttribute("DataInicio")> _
        Public Property DataInicio() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If Not temp.HasValue Then Return New DateTime(1900, 1, 1)
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataInicio, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores a null; True writes the 1900 placeholder only if the column is null, so a
        ''' real date already present is kept.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataInicioHasValue() As Boolean
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                If Not value Then
                    SetColumnValue(Columns.DataInicio, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.DataInicio, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as the 1900 placeholder, as with DataInicio; check DataFimHasValue to detect
        ''' a real null.
        ''' </summary>
        <XmlAttribute("DataFim")> _
        Public Property DataFim() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim)
                If Not temp.HasValue Then Return New DateTime(1900, 1, 1)
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataFim, value)
            End Set
        End Property

        ''' <summary>
        ''' False clears the column to null; True only fills a null with the 1900 placeholder.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataFimHasValue() As Boolean
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataFim)
                If Not value Then
                    SetColumnValue(Columns.DataFim, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.DataFim, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as the 1900 placeholder; CreatedOnHasValue separates a stored placeholder
        ''' from a real null.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not temp.HasValue Then Return New DateTime(1900, 1, 1)
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores a null; True writes the placeholder only over a null value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns have no HasValue companion because a String property can itself hold
        ''' Nothing.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Null reads as the 1900 placeholder, as with the other date columns.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not temp.HasValue Then Return New DateTime(1900, 1, 1)
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores a null; True fills a null with the placeholder and keeps any existing date.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String column with no HasValue companion; Nothing maps to a null column.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Null reads as the 1900 placeholder; DeletedOnHasValue tells whether a date was really
        ''' stored.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not temp.HasValue Then Return New DateTime(1900, 1, 1)
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False stores a null; True writes the placeholder only when the column is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                Return temp.HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not temp.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String column with no HasValue companion, like CreatedBy and ModifiedBy.
        ''' </summary>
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

#Region "Shared Insert"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Overloads Shared Sub Insert(ByVal varFK_Responsavel As Integer, ByVal varFK_ResponsavelDestino As Integer, ByVal varDataInicio As DateTime, ByVal varDataFim As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Every Integer and DateTime argument goes through the plain setters, so each nullable
            ' non-string column is stored with a value; to store a null in one of them, set the
            ' matching HasValue to False on an instance before saving instead.
            Dim item As New I_OcorrEncaminhamento()

            item.FK_Responsavel = varFK_Responsavel

            item.FK_ResponsavelDestino = varFK_ResponsavelDestino

            item.DataInicio = varDataInicio

            item.DataFim = varDataFim

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Save is given the name of the acting user: the ASP.NET request user when a web
            ' request is active, otherwise the current thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Shared Update"

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Overloads Shared Sub Update(ByVal varPK_OcorrEncaminhamento As Integer, ByVal varFK_Responsavel As Integer, ByVal varFK_ResponsavelDestino As Integer, ByVal varDataInicio As DateTime, ByVal varDataFim As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a fresh object instead of loading the existing row, so every column, the
            ' audit columns included, is overwritten with the arguments, and nullable columns
            ' receive values rather than nulls.
            Dim item As New I_OcorrEncaminhamento()

            ' The primary key set here selects which row the save updates.
            item.PK_OcorrEncaminhamento = varPK_OcorrEncaminhamento

            item.FK_Responsavel = varFK_Responsavel

            item.FK_ResponsavelDestino = varFK_ResponsavelDestino

            item.DataInicio = varDataInicio

            item.DataFim = varDataFim

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew makes Save issue an update keyed on PK_OcorrEncaminhamento instead of
            ' an insert; without it the new constructor's MarkNew flag would leave the record
            ' marked as new.
            item.IsNew = False

            ' Uses the same web-or-thread user choice as Insert.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Each Column accessor returns a column by its position in Schema.Columns, so these
        ''' indexes follow the order GetTableSchema adds the columns.
        ''' </summary>
        Public Shared ReadOnly Property PK_OcorrEncaminhamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ResponsavelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ResponsavelDestinoColumn() As TableSchema.TableColumn
            Get
                ' Position 2 is FK_ResponsavelDestino because it was added third.
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DataFimColumn() As TableSchema.TableColumn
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
                ' Index 10 is the last column, DeletedBy; a column appended to the schema would
                ' take index 11.
                Return Schema.Columns(10)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column-name strings used by every property's GetColumnValue and SetColumnValue call;
        ''' each must equal the ColumnName set in GetTableSchema, or reads and writes miss the
        ''' column.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member, and this field
            ''' provides it; the names themselves are all Shared.
            ''' </summary>
            Public Unused As Integer
            Public Shared PK_OcorrEncaminhamento As String = "PK_OcorrEncaminhamento"
            Public Shared FK_Responsavel As String = "FK_Responsavel"
            Public Shared FK_ResponsavelDestino As String = "FK_ResponsavelDestino"
            Public Shared DataInicio As String = "DataInicio"
            Public Shared DataFim As String = "DataFim"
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
