' Maps one row of dbo.I_Amortizacao in the "Inventario" data service to a SubSonic ActiveRecord.
' Its twenty-two columns are an Int64 key, two Int32 columns, a date, four text columns, six
' Double amounts, two Boolean flags and created, modified and deleted audit fields. Every
' constructor first calls SetSQLProps, which builds the shared table schema once, stores it in
' BaseSchema and registers it with the provider. The properties then go through GetColumnValue and
' SetColumnValue, keyed by the names in the Columns structure, and each nullable value column
' pairs a plain-typed property with a fallback (0, False or 1 January 1900) and a HasValue
' companion. Insert and Update build an instance from arguments and save it under the current
' user's name, while the typed *Column properties return schema columns by position.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports ContabilidadeDAL



Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_Amortizacao table.
    ''' </summary>
    <Serializable()> _
    Public Class I_Amortizacao
        Inherits ActiveRecord(Of I_Amortizacao)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds a blank record: the schema first, then SetDefaults through InitSetDefaults, then
        ''' MarkNew so that the first Save inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Skips SetDefaults; ForceDefaults runs only when useDatabaseDefaults is True. New(False)
        ''' therefore gives a new record with neither kind of default applied.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Called by three of the four constructors; New(Boolean) is the one that leaves it out.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads by primary key, a PK_Amortizacao value. Defaults are set first and, unlike the
        ''' blank constructors, MarkNew is not called.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the record matching columnName = columnValue. columnName is a database column name
        ''' such as those in Columns, for example Columns.Codigo.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub

        ''' <summary>
        ''' This is the first step of every constructor, so BaseSchema exists before any column
        ''' value is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema on demand while BaseSchema is still Nothing. Shared callers such as
	    ''' CreateQuery and the *Column properties therefore need no prior instance.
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
            ' This guard makes the build happen once; later calls see IsSchemaInitialized and
            ' reuse the shared definition.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tableSchema As TableSchema.Table = New TableSchema.Table("I_Amortizacao", TableType.Table, DataService.GetInstance("Inventario"))
                tableSchema.Columns = New TableSchema.TableColumnCollection()
                tableSchema.SchemaName = "dbo"
                'columns

                Dim colvarPKAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarPKAmortizacao.ColumnName = "PK_Amortizacao"
                ' The key is Int64, hence the Long type of PK_Amortizacao and of Update's first
                ' parameter. Because it is AutoIncrement, Insert leaves it for the database.
                colvarPKAmortizacao.DataType = DbType.Int64
                colvarPKAmortizacao.MaxLength = 0
                colvarPKAmortizacao.AutoIncrement = True
                colvarPKAmortizacao.IsNullable = False
                colvarPKAmortizacao.IsPrimaryKey = True
                colvarPKAmortizacao.IsForeignKey = False
                colvarPKAmortizacao.IsReadOnly = False
                tableSchema.Columns.Add(colvarPKAmortizacao)

                ' FkInventario is an Int32 declared with IsForeignKey False, so this schema marks
                ' no relation for it.
                Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarFkInventario.ColumnName = "FkInventario"
                colvarFkInventario.DataType = DbType.Int32
                colvarFkInventario.MaxLength = 0
                colvarFkInventario.AutoIncrement = False
                colvarFkInventario.IsNullable = True
                colvarFkInventario.IsPrimaryKey = False
                colvarFkInventario.IsForeignKey = False
                colvarFkInventario.IsReadOnly = False
                tableSchema.Columns.Add(colvarFkInventario)

                Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarData.ColumnName = "Data"
                ' Data is a nullable DateTime; the Data property returns 1 January 1900 when it is
                ' null.
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False
                tableSchema.Columns.Add(colvarData)

                Dim colvarDescricaoTipo As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarDescricaoTipo.ColumnName = "DescricaoTipo"
                ' All four text columns are AnsiString, unlike the Unicode String columns in
                ' I_Actividade. DescricaoTipo and TipoLinha allow 100 characters; Codigo and
                ' DescricaoCodigo allow 10.
                colvarDescricaoTipo.DataType = DbType.AnsiString
                colvarDescricaoTipo.MaxLength = 100
                colvarDescricaoTipo.AutoIncrement = False
                colvarDescricaoTipo.IsNullable = True
                colvarDescricaoTipo.IsPrimaryKey = False
                colvarDescricaoTipo.IsForeignKey = False
                colvarDescricaoTipo.IsReadOnly = False
                tableSchema.Columns.Add(colvarDescricaoTipo)

                Dim colvarTipoLinha As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarTipoLinha.ColumnName = "TipoLinha"
                colvarTipoLinha.DataType = DbType.AnsiString
                colvarTipoLinha.MaxLength = 100
                colvarTipoLinha.AutoIncrement = False
                colvarTipoLinha.IsNullable = True
                colvarTipoLinha.IsPrimaryKey = False
                colvarTipoLinha.IsForeignKey = False
                colvarTipoLinha.IsReadOnly = False
                tableSchema.Columns.Add(colvarTipoLinha)

                Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarCodigo.ColumnName = "Codigo"
                colvarCodigo.DataType = DbType.AnsiString
                colvarCodigo.MaxLength = 10
                colvarCodigo.AutoIncrement = False
                colvarCodigo.IsNullable = True
                colvarCodigo.IsPrimaryKey = False
                colvarCodigo.IsForeignKey = False
                colvarCodigo.IsReadOnly = False
                tableSchema.Columns.Add(colvarCodigo)

                Dim colvarDescricaoCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarDescricaoCodigo.ColumnName = "DescricaoCodigo"
                colvarDescricaoCodigo.DataType = DbType.AnsiString
                colvarDescricaoCodigo.MaxLength = 10
                colvarDescricaoCodigo.AutoIncrement = False
                colvarDescricaoCodigo.IsNullable = True
                colvarDescricaoCodigo.IsPrimaryKey = False
                colvarDescricaoCodigo.IsForeignKey = False
                colvarDescricaoCodigo.IsReadOnly = False
                tableSchema.Columns.Add(colvarDescricaoCodigo)

                Dim colvarValorBruto As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarValorBruto.ColumnName = "ValorBruto"
                ' ValorBruto starts the run of nullable Double columns (ValorBruto through
                ' ValorLiquido, with ValorVariacao later). Their properties fall back to 0 when
                ' the column is null.
                colvarValorBruto.DataType = DbType.Double
                colvarValorBruto.MaxLength = 0
                colvarValorBruto.AutoIncrement = False
                colvarValorBruto.IsNullable = True
                colvarValorBruto.IsPrimaryKey = False
                colvarValorBruto.IsForeignKey = False
                colvarValorBruto.IsReadOnly = False
                tableSchema.Columns.Add(colvarValorBruto)

                Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarVidaUtil.ColumnName = "VidaUtil"
                colvarVidaUtil.DataType = DbType.Double
                colvarVidaUtil.MaxLength = 0
                colvarVidaUtil.AutoIncrement = False
                colvarVidaUtil.IsNullable = True
                colvarVidaUtil.IsPrimaryKey = False
                colvarVidaUtil.IsForeignKey = False
                colvarVidaUtil.IsReadOnly = False
                tableSchema.Columns.Add(colvarVidaUtil)

                Dim colvarTaxa As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarTaxa.ColumnName = "Taxa"
                colvarTaxa.DataType = DbType.Double
                colvarTaxa.MaxLength = 0
                colvarTaxa.AutoIncrement = False
                colvarTaxa.IsNullable = True
                colvarTaxa.IsPrimaryKey = False
                colvarTaxa.IsForeignKey = False
                colvarTaxa.IsReadOnly = False
                tableSchema.Columns.Add(colvarTaxa)

                Dim colvarValorAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarValorAmortizacao.ColumnName = "ValorAmortizacao"
                colvarValorAmortizacao.DataType = DbType.Double
                colvarValorAmortizacao.MaxLength = 0
                colvarValorAmortizacao.AutoIncrement = False
                colvarValorAmortizacao.IsNullable = True
                colvarValorAmortizacao.IsPrimaryKey = False
                colvarValorAmortizacao.IsForeignKey = False
                colvarValorAmortizacao.IsReadOnly = False
                tableSchema.Columns.Add(colvarValorAmortizacao)

                Dim colvarValorLiquido As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarValorLiquido.ColumnName = "ValorLiquido"
                colvarValorLiquido.DataType = DbType.Double
                colvarValorLiquido.MaxLength = 0
                colvarValorLiquido.AutoIncrement = False
                colvarValorLiquido.IsNullable = True
                colvarValorLiquido.IsPrimaryKey = False
                colvarValorLiquido.IsForeignKey = False
                colvarValorLiquido.IsReadOnly = False
                tableSchema.Columns.Add(colvarValorLiquido)

                ' Fk_CodAquisicao is another Int32 declared with IsForeignKey False.
                Dim colvarFk_CodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarFk_CodAquisicao.ColumnName = "Fk_CodAquisicao"
                colvarFk_CodAquisicao.DataType = DbType.Int32
                colvarFk_CodAquisicao.MaxLength = 0
                colvarFk_CodAquisicao.AutoIncrement = False
                colvarFk_CodAquisicao.IsNullable = True
                colvarFk_CodAquisicao.IsPrimaryKey = False
                colvarFk_CodAquisicao.IsForeignKey = False
                colvarFk_CodAquisicao.IsReadOnly = False
                tableSchema.Columns.Add(colvarFk_CodAquisicao)

                Dim colvarMensal As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarMensal.ColumnName = "Mensal"
                ' Mensal and AlteracaoManual are nullable Booleans whose properties read False
                ' when the column is null.
                colvarMensal.DataType = DbType.Boolean
                colvarMensal.MaxLength = 0
                colvarMensal.AutoIncrement = False
                colvarMensal.IsNullable = True
                colvarMensal.IsPrimaryKey = False
                colvarMensal.IsForeignKey = False
                colvarMensal.IsReadOnly = False
                tableSchema.Columns.Add(colvarMensal)

                Dim colvarValorVariacao As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarValorVariacao.ColumnName = "ValorVariacao"
                colvarValorVariacao.DataType = DbType.Double
                colvarValorVariacao.MaxLength = 0
                colvarValorVariacao.AutoIncrement = False
                colvarValorVariacao.IsNullable = True
                colvarValorVariacao.IsPrimaryKey = False
                colvarValorVariacao.IsForeignKey = False
                colvarValorVariacao.IsReadOnly = False
                tableSchema.Columns.Add(colvarValorVariacao)

                Dim colvarAlteracaoManual As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarAlteracaoManual.ColumnName = "AlteracaoManual"
                colvarAlteracaoManual.DataType = DbType.Boolean
                colvarAlteracaoManual.MaxLength = 0
                colvarAlteracaoManual.AutoIncrement = False
                colvarAlteracaoManual.IsNullable = True
                colvarAlteracaoManual.IsPrimaryKey = False
                colvarAlteracaoManual.IsForeignKey = False
                colvarAlteracaoManual.IsReadOnly = False
                tableSchema.Columns.Add(colvarAlteracaoManual)

                ' The audit columns are added in pairs, CreatedOn then CreatedBy and so on, so
                ' indices 16 to 21 alternate between date and name. The date columns are nullable
                ' DateTime; the name columns are AnsiString of up to 250 characters.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tableSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tableSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tableSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tableSchema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tableSchema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tableSchema.Columns.Add(colvarDeletedBy)

                ' The Schema property tests BaseSchema, so once it is set here the lazy build in
                ' Schema no longer runs.
                BaseSchema = tableSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_Amortizacao",tableSchema)
            End If
        End Sub
#End Region

#Region "Query Accessor"
	    ''' <summary>
	    ''' Returns a Query over this table. Reading Schema guarantees the definition exists first.
	    ''' </summary>
	    Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' These are the column-name keys used by every property's GetColumnValue and
        ''' SetColumnValue call. Each must equal a ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            
            ''' <summary>
            ''' Visual Basic requires a structure to declare at least one instance member, and all
            ''' the names below are Shared.
            ''' </summary>
            Dim x as Integer
            Public Shared PK_Amortizacao as String = "PK_Amortizacao"
            Public Shared FkInventario as String = "FkInventario"
            Public Shared Data as String = "Data"
            Public Shared DescricaoTipo as String = "DescricaoTipo"
            Public Shared TipoLinha as String = "TipoLinha"
            Public Shared Codigo as String = "Codigo"
            Public Shared DescricaoCodigo as String = "DescricaoCodigo"
            Public Shared ValorBruto as String = "ValorBruto"
            Public Shared VidaUtil as String = "VidaUtil"
            Public Shared Taxa as String = "Taxa"
            Public Shared ValorAmortizacao as String = "ValorAmortizacao"
            Public Shared ValorLiquido as String = "ValorLiquido"
            Public Shared Fk_CodAquisicao as String = "Fk_CodAquisicao"
            Public Shared Mensal as String = "Mensal"
            Public Shared ValorVariacao as String = "ValorVariacao"
            Public Shared AlteracaoManual as String = "AlteracaoManual"
            Public Shared CreatedOn as String = "CreatedOn"
            Public Shared CreatedBy as String = "CreatedBy"
            Public Shared ModifiedOn as String = "ModifiedOn"
            Public Shared ModifiedBy as String = "ModifiedBy"
            Public Shared DeletedOn as String = "DeletedOn"
            Public Shared DeletedBy as String = "DeletedBy"
        End Structure
#End Region

#Region "Properties"
        ''' <summary>
        ''' The key column is not nullable, so it is read directly as Long and has no HasValue
        ''' companion.
        ''' </summary>
        <XmlAttribute("PK_Amortizacao")> _
        Public Property PK_Amortizacao As Long
            Get
                Return GetColumnValue(Of Long)(Columns.PK_Amortizacao)
            End Get
            Set(ByVal value As Long)
                SetColumnValue(Columns.PK_Amortizacao, value)
            End Set
        End Property

        <XmlAttribute("FkInventario")> _
        Public Property FkInventario As Integer
            Get
                ' Returns 0 when the column is null, so a stored 0 and a null read the same.
                ' FkInventarioHasValue tells them apart.
                Dim column As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkInventario)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FkInventario, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [FkInventarioHasValue] As Boolean
            Get
                ' Comparing the Nullable to Nothing with Is tests whether it holds a value, so
                ' this returns True exactly when the column is not null.
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.FkInventario) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FkInventario)
                ' False stores a null. True stores 0 only when the column is currently null, so an
                ' existing value such as 42 is kept. Reaching the ElseIf already implies that
                ' value is True.
                If Not value Then
                    SetColumnValue(Columns.FkInventario, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.FkInventario, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Data")> _
        Public Property Data As DateTime
            Get
                ' A null Data reads as 1 January 1900, the same value that DataHasValue = True
                ' writes into an empty column.
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If column.HasValue Then
                    Return column.Value
                End If
                Return New DateTime(1900, 1, 1)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.Data, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [DataHasValue] As Boolean
            Get
                ' Use this rather than comparing Data to 1900-01-01, because that could also be a
                ' genuinely stored date.
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If Not value Then
                    ' Clearing stores Nothing. Setting True on a null column writes 1 January
                    ' 1900, while an existing date is left unchanged.
                    SetColumnValue(Columns.Data, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DescricaoTipo")> _
        Public Property DescricaoTipo As String
            Get
                ' Text columns have no fallback and no HasValue companion; the getter returns
                ' whatever GetColumnValue gives for the column.
                Return GetColumnValue(Of String)(Columns.DescricaoTipo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoTipo, value)
            End Set
        End Property

        <XmlAttribute("TipoLinha")> _
        Public Property TipoLinha As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoLinha)
            End Get
            Set(ByVal value As String)
                ' The setter performs no length check; the 100-character limit exists only in the
                ' schema declaration.
                SetColumnValue(Columns.TipoLinha, value)
            End Set
        End Property

        <XmlAttribute("Codigo")> _
        Public Property Codigo As String
            Get
                Return GetColumnValue(Of String)(Columns.Codigo)
            End Get
            Set(ByVal value As String)
                ' The schema declares at most 10 characters for Codigo; the setter stores the
                ' string exactly as given.
                SetColumnValue(Columns.Codigo, value)
            End Set
        End Property

        <XmlAttribute("DescricaoCodigo")> _
        Public Property DescricaoCodigo As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoCodigo)
            End Get
            Set(ByVal value As String)
                ' DescricaoCodigo has the same declared 10-character limit as Codigo.
                SetColumnValue(Columns.DescricaoCodigo, value)
            End Set
        End Property

        <XmlAttribute("ValorBruto")> _
        Public Property ValorBruto As Double
            Get
                ' A null reads as 0. Since 0 is also a plausible stored amount, check
                ' ValorBrutoHasValue when the difference matters.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorBruto)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorBruto, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorBrutoHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorBruto) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' With ValorBruto null, setting this True stores 0. With ValorBruto at 1500.5 it
                ' leaves 1500.5 in place. Setting False discards the amount.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorBruto)
                If Not value Then
                    SetColumnValue(Columns.ValorBruto, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.ValorBruto, 0)
                End If
            End Set
        End Property

        <XmlAttribute("VidaUtil")> _
        Public Property VidaUtil As Double
            Get
                ' VidaUtil uses the same 0 fallback, and nothing in this class derives it from the
                ' other amounts.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.VidaUtil, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [VidaUtilHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' Follows the same rule as the other HasValue setters: True only fills a null with
                ' 0, and False always clears.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil)
                If Not value Then
                    SetColumnValue(Columns.VidaUtil, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.VidaUtil, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Taxa")> _
        Public Property Taxa As Double
            Get
                ' Taxa is stored exactly as entered; the class computes nothing from it.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Taxa)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Taxa, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [TaxaHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.Taxa) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' Clearing through this companion is the only way these properties can write a
                ' null to Taxa, because the Taxa setter takes a non-nullable Double.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Taxa)
                If Not value Then
                    SetColumnValue(Columns.Taxa, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.Taxa, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorAmortizacao")> _
        Public Property ValorAmortizacao As Double
            Get
                ' ValorAmortizacao is not derived here from ValorBruto, VidaUtil or Taxa; callers
                ' set it directly.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAmortizacao)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorAmortizacao, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorAmortizacaoHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorAmortizacao) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAmortizacao)
                If Not value Then
                    SetColumnValue(Columns.ValorAmortizacao, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.ValorAmortizacao, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorLiquido")> _
        Public Property ValorLiquido As Double
            Get
                ' ValorLiquido is likewise stored as given, and 0 is returned when it is null.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorLiquido)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorLiquido, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorLiquidoHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorLiquido) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorLiquido)
                If Not value Then
                    SetColumnValue(Columns.ValorLiquido, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.ValorLiquido, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Fk_CodAquisicao")> _
        Public Property Fk_CodAquisicao As Integer
            Get
                ' Fk_CodAquisicao reads 0 when null, like FkInventario.
                Dim column As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_CodAquisicao, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [Fk_CodAquisicaoHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_CodAquisicao)
                If Not value Then
                    SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.Fk_CodAquisicao, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Mensal")> _
        Public Property Mensal As Boolean
            Get
                ' A null flag reads as False, so a False from this getter may mean either a stored
                ' False or no value at all.
                Dim column As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Mensal)
                If column.HasValue Then
                    Return column.Value
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Mensal, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [MensalHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Mensal) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' Setting True on a null Mensal writes False, not True. It only makes the column
                ' non-null; Mensal itself must be set to turn the flag on.
                Dim column As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Mensal)
                If Not value Then
                    SetColumnValue(Columns.Mensal, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.Mensal, false)
                End If
            End Set
        End Property

        <XmlAttribute("ValorVariacao")> _
        Public Property ValorVariacao As Double
            Get
                ' ValorVariacao returns 0 when null, as the other Double columns do.
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorVariacao)
                If column.HasValue Then
                    Return column.Value
                End If
                Return 0
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorVariacao, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorVariacaoHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorVariacao) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorVariacao)
                If Not value Then
                    SetColumnValue(Columns.ValorVariacao, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.ValorVariacao, 0)
                End If
            End Set
        End Property

        <XmlAttribute("AlteracaoManual")> _
        Public Property AlteracaoManual As Boolean
            Get
                ' AlteracaoManual reads False when the column is null.
                Dim column As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual)
                If column.HasValue Then
                    Return column.Value
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.AlteracaoManual, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [AlteracaoManualHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' As with MensalHasValue, True writes False into an empty column. It marks the
                ' value as present without switching the flag on.
                Dim column As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoManual)
                If Not value Then
                    SetColumnValue(Columns.AlteracaoManual, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.AlteracaoManual, false)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                ' CreatedOn falls back to 1 January 1900 when null.
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If column.HasValue Then
                    Return column.Value
                End If
                Return New DateTime(1900, 1, 1)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [CreatedOnHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                ' ModifiedOn uses the same 1 January 1900 fallback.
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If column.HasValue Then
                    Return column.Value
                End If
                Return New DateTime(1900, 1, 1)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ModifiedOnHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn As DateTime
            Get
                ' DeletedOn reads 1 January 1900 when null. A row with no deletion date and one
                ' dated 1900-01-01 therefore read the same, so check DeletedOnHasValue.
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If column.HasValue Then
                    Return column.Value
                End If
                Return New DateTime(1900, 1, 1)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [DeletedOnHasValue] As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return True
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                ' False clears the date. True on a null writes 1 January 1900; otherwise the
                ' current date is kept.
                Dim column As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And column Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As String
            Get
                ' DeletedBy is a plain string column with a declared 250-character limit.
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region "ObjectDataSource support"

        Public Shared Sub Insert(ByVal varFkInventario As Integer, ByVal varData As DateTime, ByVal varDescricaoTipo As String, ByVal varTipoLinha As String, ByVal varCodigo As String, ByVal varDescricaoCodigo As String, ByVal varValorBruto As Double, ByVal varVidaUtil As Double, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double, ByVal varFk_CodAquisicao As Integer, ByVal varMensal As Boolean, ByVal varValorVariacao As Double, ByVal varAlteracaoManual As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the record new. The
            ' arguments then overwrite every non-key column.
            Dim item As I_Amortizacao = New I_Amortizacao()
            ' Every setter here takes a non-nullable type, so Insert never leaves a nullable
            ' column null. A caller passing 0, False or 1900-01-01 stores that value.
            item.FkInventario = varFkInventario
            item.Data = varData
            item.DescricaoTipo = varDescricaoTipo
            item.TipoLinha = varTipoLinha
            item.Codigo = varCodigo
            item.DescricaoCodigo = varDescricaoCodigo
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.Mensal = varMensal
            item.ValorVariacao = varValorVariacao
            item.AlteracaoManual = varAlteracaoManual
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' The user name for Save comes from the ASP.NET request when one exists, and from the
            ' current thread's principal otherwise.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        Public Shared Sub Update(ByVal varPK_Amortizacao As Long, ByVal varFkInventario As Integer, ByVal varData As DateTime, ByVal varDescricaoTipo As String, ByVal varTipoLinha As String, ByVal varCodigo As String, ByVal varDescricaoCodigo As String, ByVal varValorBruto As Double, ByVal varVidaUtil As Double, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double, ByVal varFk_CodAquisicao As Integer, ByVal varMensal As Boolean, ByVal varValorVariacao As Double, ByVal varAlteracaoManual As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Starts from a fresh, unloaded instance, so the saved row takes all its values from
            ' the arguments rather than from what is stored.
            Dim item As I_Amortizacao = New I_Amortizacao()
            ' varPK_Amortizacao selects the row to write, so Update cannot change a record's key.
            item.PK_Amortizacao = varPK_Amortizacao
            item.FkInventario = varFkInventario
            item.Data = varData
            item.DescricaoTipo = varDescricaoTipo
            item.TipoLinha = varTipoLinha
            item.Codigo = varCodigo
            item.DescricaoCodigo = varDescricaoCodigo
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.Mensal = varMensal
            item.ValorVariacao = varValorVariacao
            item.AlteracaoManual = varAlteracaoManual
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' The constructor marked the item new; clearing IsNew makes Save update the existing
            ' row instead of inserting a second one.
            item.IsNew = False
            ' Uses the same choice of user name as Insert.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Index 0 is PK_Amortizacao because it is the first column added in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_AmortizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoTipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property TipoLinhaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoCodigoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ValorBrutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        ''' <summary>
        ''' Taxa is index 9 because it is the tenth Add in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property TaxaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ValorAmortizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ValorLiquidoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property MensalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property ValorVariacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property AlteracaoManualColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        ''' <summary>
        ''' From index 16 the audit columns alternate between date and name (CreatedOn 16, CreatedBy
        ''' 17). This follows their Add order here, not the order used in I_Actividade.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property

        ''' <summary>
        ''' DeletedBy is the last column, index 21 of 22.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

#End Region

    End Class
End Namespace
