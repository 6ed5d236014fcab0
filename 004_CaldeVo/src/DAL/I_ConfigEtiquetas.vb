' Maps one row of the dbo table I_ConfigEtiquetas, reached through the "Inventario" data provider,
' onto a SubSonic ActiveRecord object holding numeric sizes and margins, a column count, spacings,
' a point size, several Boolean flags, audit-style date and name pairs and a byte array. A shared
' table schema is built once on first use and registered with the provider; every constructor, the
' Schema property, CreateQuery and the typed column accessors depend on it existing. Instance
' properties read and write values by the names in the Columns structure, turn NULL in nullable
' value columns into fixed fallbacks, and pair each with a HasValue property that can tell NULL
' apart or force it. Shared Insert and Update fill a fresh instance from plain arguments and save
' it under a user name taken from the web request or the thread principal.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' Strongly-typed record for the I_ConfigEtiquetas table.
''' </summary>
<Serializable()> _
Public Class I_ConfigEtiquetas
    Inherits ActiveRecord(Of I_ConfigEtiquetas)
#Region ".ctors and Default Settings"
	
	''' <summary>
	''' Creates a blank record. SetSQLProps runs first so the schema exists before defaults are
	''' applied, and MarkNew flags the instance as new so that saving it is treated as an insertion.
	''' </summary>
	Public Sub New()
	  SetSQLProps
	  InitSetDefaults
	  MarkNew
	End Sub
	
	''' <summary>
	''' With useDatabaseDefaults False no defaults are applied at all, because this overload never
	''' calls InitSetDefaults; with True it calls ForceDefaults instead. In both cases the record is
	''' marked new.
	''' </summary>
	Public Sub New(useDatabaseDefaults As Boolean)
	  SetSQLProps
	  If useDatabaseDefaults Then
		ForceDefaults
	  End If
	  MarkNew
	End Sub
	
	''' <summary>
	''' Wrapper that gives the constructors one shared default-setting step, always called after
	''' SetSQLProps.
	''' </summary>
	Private Sub InitSetDefaults()
		SetDefaults
	End Sub
	
	''' <summary>
	''' Loads an existing row by primary key. Defaults are applied before LoadByKey, so values read
	''' from the row replace them. Unlike the parameterless constructor, MarkNew is not called here.
	''' </summary>
	Public Sub New(keyID as Object)
	  SetSQLProps
	  InitSetDefaults
	  LoadByKey(keyID)
	End Sub
	 
	''' <summary>
	''' Loads by matching columnName against columnValue; pass one of the Columns structure strings,
	''' such as Columns.Colunas, so the name matches a column declared in GetTableSchema.
	''' </summary>
	Public Sub New(columnName as String, columnValue as Object)
		SetSQLProps
		InitSetDefaults
    	LoadByParam(columnName,columnValue)
	End Sub
	
	''' <summary>
	''' Only ensures the schema is built; each constructor and the Schema property call it, and the
	''' IsSchemaInitialized guard in GetTableSchema keeps repeated calls from rebuilding anything.
	''' </summary>
	Protected Shared Sub SetSQLProps()
        GetTableSchema()
	End Sub
	
#End Region

    ''' <summary>
    ''' Lazily ensures the schema: on first access BaseSchema is Nothing, so SetSQLProps builds it;
    ''' afterwards the cached table is returned. CreateQuery and every typed column property read
    ''' through here.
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
    ''' Builds the table definition once, guarded by IsSchemaInitialized. The order of the
    ''' Columns.Add calls fixes the positions that the typed column properties read by index, so
    ''' reordering or inserting a column here shifts every index those properties rely on.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("I_ConfigEtiquetas", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKConfigEtiquetas As New TableSchema.TableColumn(schema)
            colvarPKConfigEtiquetas.ColumnName = "PK_ConfigEtiquetas"
            colvarPKConfigEtiquetas.DataType = DbType.Int32
            colvarPKConfigEtiquetas.MaxLength = 0
            colvarPKConfigEtiquetas.AutoIncrement = True
            colvarPKConfigEtiquetas.IsNullable = False
            colvarPKConfigEtiquetas.IsPrimaryKey = True
            colvarPKConfigEtiquetas.IsForeignKey = False
            colvarPKConfigEtiquetas.IsReadOnly = False
            schema.Columns.Add(colvarPKConfigEtiquetas)

            ' Position 1, a nullable Double. Every column after the key is nullable, which is why
            ' the value-type properties below come with HasValue companions and the reference-type
            ' ones can return Nothing.
            Dim colvarAltura As New TableSchema.TableColumn(schema)
            colvarAltura.ColumnName = "Altura"
            colvarAltura.DataType = DbType.Double
            colvarAltura.MaxLength = 0
            colvarAltura.AutoIncrement = False
            colvarAltura.IsNullable = True
            colvarAltura.IsPrimaryKey = False
            colvarAltura.IsForeignKey = False
            colvarAltura.IsReadOnly = False
            schema.Columns.Add(colvarAltura)

            ' Position 2, the only nullable Int32; its property reads NULL as 0.
            Dim colvarColunas As New TableSchema.TableColumn(schema)
            colvarColunas.ColumnName = "Colunas"
            colvarColunas.DataType = DbType.Int32
            colvarColunas.MaxLength = 0
            colvarColunas.AutoIncrement = False
            colvarColunas.IsNullable = True
            colvarColunas.IsPrimaryKey = False
            colvarColunas.IsForeignKey = False
            colvarColunas.IsReadOnly = False
            schema.Columns.Add(colvarColunas)

            ' Positions 3 to 6 are the four Double margins, in the order left, right, top, bottom,
            ' matching indexes 3 to 6 in the typed column properties.
            Dim colvarMarginLeft As New TableSchema.TableColumn(schema)
            colvarMarginLeft.ColumnName = "MarginLeft"
            colvarMarginLeft.DataType = DbType.Double
            colvarMarginLeft.MaxLength = 0
            colvarMarginLeft.AutoIncrement = False
            colvarMarginLeft.IsNullable = True
            colvarMarginLeft.IsPrimaryKey = False
            colvarMarginLeft.IsForeignKey = False
            colvarMarginLeft.IsReadOnly = False
            schema.Columns.Add(colvarMarginLeft)

            Dim colvarMarginRight As New TableSchema.TableColumn(schema)
            colvarMarginRight.ColumnName = "MarginRight"
            colvarMarginRight.DataType = DbType.Double
            colvarMarginRight.MaxLength = 0
            colvarMarginRight.AutoIncrement = False
            colvarMarginRight.IsNullable = True
            colvarMarginRight.IsPrimaryKey = False
            colvarMarginRight.IsForeignKey = False
            colvarMarginRight.IsReadOnly = False
            schema.Columns.Add(colvarMarginRight)

            Dim colvarMarginTop As New TableSchema.TableColumn(schema)
            colvarMarginTop.ColumnName = "MarginTop"
            colvarMarginTop.DataType = DbType.Double
            colvarMarginTop.MaxLength = 0
            colvarMarginTop.AutoIncrement = False
            colvarMarginTop.IsNullable = True
            colvarMarginTop.IsPrimaryKey = False
            colvarMarginTop.IsForeignKey = False
            colvarMarginTop.IsReadOnly = False
            schema.Columns.Add(colvarMarginTop)

            Dim colvarMarginBottom As New TableSchema.TableColumn(schema)
            colvarMarginBottom.ColumnName = "MarginBottom"
            colvarMarginBottom.DataType = DbType.Double
            colvarMarginBottom.MaxLength = 0
            colvarMarginBottom.AutoIncrement = False
            colvarMarginBottom.IsNullable = True
            colvarMarginBottom.IsPrimaryKey = False
            colvarMarginBottom.IsForeignKey = False
            colvarMarginBottom.IsReadOnly = False
            schema.Columns.Add(colvarMarginBottom)

            ' Position 7, the first Boolean column; its property reads NULL as False.
            Dim colvarComLegenda As New TableSchema.TableColumn(schema)
            colvarComLegenda.ColumnName = "ComLegenda"
            colvarComLegenda.DataType = DbType.Boolean
            colvarComLegenda.MaxLength = 0
            colvarComLegenda.AutoIncrement = False
            colvarComLegenda.IsNullable = True
            colvarComLegenda.IsPrimaryKey = False
            colvarComLegenda.IsForeignKey = False
            colvarComLegenda.IsReadOnly = False
            schema.Columns.Add(colvarComLegenda)

            ' Position 8, a Double read as 0.0 when NULL.
            Dim colvarLargPagina As New TableSchema.TableColumn(schema)
            colvarLargPagina.ColumnName = "LargPagina"
            colvarLargPagina.DataType = DbType.Double
            colvarLargPagina.MaxLength = 0
            colvarLargPagina.AutoIncrement = False
            colvarLargPagina.IsNullable = True
            colvarLargPagina.IsPrimaryKey = False
            colvarLargPagina.IsForeignKey = False
            colvarLargPagina.IsReadOnly = False
            schema.Columns.Add(colvarLargPagina)

            ' Position 9, a Double; its horizontal counterpart is declared much later, at position
            ' 20, so the two are not adjacent by index.
            Dim colvarEspacamentoVertical As New TableSchema.TableColumn(schema)
            colvarEspacamentoVertical.ColumnName = "EspacamentoVertical"
            colvarEspacamentoVertical.DataType = DbType.Double
            colvarEspacamentoVertical.MaxLength = 0
            colvarEspacamentoVertical.AutoIncrement = False
            colvarEspacamentoVertical.IsNullable = True
            colvarEspacamentoVertical.IsPrimaryKey = False
            colvarEspacamentoVertical.IsForeignKey = False
            colvarEspacamentoVertical.IsReadOnly = False
            schema.Columns.Add(colvarEspacamentoVertical)

            ' Positions 10 and 11 are Booleans, each read as False when NULL.
            Dim colvarEsticar As New TableSchema.TableColumn(schema)
            colvarEsticar.ColumnName = "Esticar"
            colvarEsticar.DataType = DbType.Boolean
            colvarEsticar.MaxLength = 0
            colvarEsticar.AutoIncrement = False
            colvarEsticar.IsNullable = True
            colvarEsticar.IsPrimaryKey = False
            colvarEsticar.IsForeignKey = False
            colvarEsticar.IsReadOnly = False
            schema.Columns.Add(colvarEsticar)

            Dim colvarRollPaper As New TableSchema.TableColumn(schema)
            colvarRollPaper.ColumnName = "RollPaper"
            colvarRollPaper.DataType = DbType.Boolean
            colvarRollPaper.MaxLength = 0
            colvarRollPaper.AutoIncrement = False
            colvarRollPaper.IsNullable = True
            colvarRollPaper.IsPrimaryKey = False
            colvarRollPaper.IsForeignKey = False
            colvarRollPaper.IsReadOnly = False
            schema.Columns.Add(colvarRollPaper)

            ' Positions 12 to 17 are three DateTime and AnsiString pairs; the AnsiString columns
            ' are capped at 250 characters by MaxLength, while MaxLength 0 on the other columns
            ' declares no length.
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

            ' Position 18, a Double read as 0.0 when NULL.
            Dim colvarTamanhoLetraPt As New TableSchema.TableColumn(schema)
            colvarTamanhoLetraPt.ColumnName = "TamanhoLetraPt"
            colvarTamanhoLetraPt.DataType = DbType.Double
            colvarTamanhoLetraPt.MaxLength = 0
            colvarTamanhoLetraPt.AutoIncrement = False
            colvarTamanhoLetraPt.IsNullable = True
            colvarTamanhoLetraPt.IsPrimaryKey = False
            colvarTamanhoLetraPt.IsForeignKey = False
            colvarTamanhoLetraPt.IsReadOnly = False
            schema.Columns.Add(colvarTamanhoLetraPt)

            ' Position 19: a Binary column whose MaxLength is the largest Integer value, so no
            ' practical length cap is declared for the bytes.
            Dim colvarLogotipo As New TableSchema.TableColumn(schema)
            colvarLogotipo.ColumnName = "Logotipo"
            colvarLogotipo.DataType = DbType.Binary
            colvarLogotipo.MaxLength = 2147483647
            colvarLogotipo.AutoIncrement = False
            colvarLogotipo.IsNullable = True
            colvarLogotipo.IsPrimaryKey = False
            colvarLogotipo.IsForeignKey = False
            colvarLogotipo.IsReadOnly = False
            schema.Columns.Add(colvarLogotipo)

            ' Position 20, a Double; declared after the binary column, so its index follows
            ' Logotipo rather than the vertical spacing.
            Dim colvarEspacamentoHorizontal As New TableSchema.TableColumn(schema)
            colvarEspacamentoHorizontal.ColumnName = "EspacamentoHorizontal"
            colvarEspacamentoHorizontal.DataType = DbType.Double
            colvarEspacamentoHorizontal.MaxLength = 0
            colvarEspacamentoHorizontal.AutoIncrement = False
            colvarEspacamentoHorizontal.IsNullable = True
            colvarEspacamentoHorizontal.IsPrimaryKey = False
            colvarEspacamentoHorizontal.IsForeignKey = False
            colvarEspacamentoHorizontal.IsReadOnly = False
            schema.Columns.Add(colvarEspacamentoHorizontal)

            ' Position 21, the last column and the highest index read by the typed column
            ' properties.
            Dim colvarMostrarLocal As New TableSchema.TableColumn(schema)
            colvarMostrarLocal.ColumnName = "MostrarLocal"
            colvarMostrarLocal.DataType = DbType.Boolean
            colvarMostrarLocal.MaxLength = 0
            colvarMostrarLocal.AutoIncrement = False
            colvarMostrarLocal.IsNullable = True
            colvarMostrarLocal.IsPrimaryKey = False
            colvarMostrarLocal.IsForeignKey = False
            colvarMostrarLocal.IsReadOnly = False
            schema.Columns.Add(colvarMostrarLocal)

            ' BaseSchema is assigned before registration, so the Schema property returns this
            ' table from now on and never triggers a rebuild.
            BaseSchema = schema
            'add this schema to the provider
            DataService.Providers("Inventario").AddSchema("I_ConfigEtiquetas", schema)
        End If
    End Sub

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a query bound to this table; reading Schema builds the definition first if nothing
    ''' else has yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' Reads a plain Integer because the key column is declared not nullable; on a new, unsaved
    ''' record it holds whatever the default step left.
    ''' </summary>
    <XmlAttribute("PK_ConfigEtiquetas")> _
    Public Property PK_ConfigEtiquetas() As Integer

        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ConfigEtiquetas)
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.PK_ConfigEtiquetas, Value)
        End Set

    End Property

    ''' <summary>
    ''' The getter maps NULL to 0.0, so a stored 0.0 and a NULL read the same; use AlturaHasValue to
    ''' tell them apart. The setter always stores a concrete Double and can never write NULL.
    ''' </summary>
    <XmlAttribute("Altura")> _
    Public Property Altura() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.Altura)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.Altura, Value)
        End Set

    End Property

    ''' <summary>
    ''' Setter traced: False writes NULL whatever was stored; True on a NULL column writes 0; True
    ''' on a column holding 2.5 leaves 2.5 untouched. Every HasValue property below follows this
    ''' pattern, using False as the filler for Boolean columns and the fixed fallback date for
    ''' DateTime ones.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AlturaHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.Altura).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.Altura)
            If Not Value Then
                SetColumnValue(Columns.Altura, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.Altura, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer variant of the same mapping: NULL reads as 0, so a count of 0 and a missing count
    ''' look identical without ColunasHasValue.
    ''' </summary>
    <XmlAttribute("Colunas")> _
    Public Property Colunas() As Integer

        Get
            Dim nv As Integer? = GetColumnValue(Of Integer?)(Columns.Colunas)
            If Not nv.HasValue Then
                Return 0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Integer)
            SetColumnValue(Columns.Colunas, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property ColunasHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Colunas).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Integer? = GetColumnValue(Of Integer?)(Columns.Colunas)
            If Not Value Then
                SetColumnValue(Columns.Colunas, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.Colunas, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four margin properties repeat the Double pattern, each reading NULL as 0.0 and each with
    ''' its own HasValue flag.
    ''' </summary>
    <XmlAttribute("MarginLeft")> _
    Public Property MarginLeft() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginLeft)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.MarginLeft, Value)
        End Set

    End Property

    ''' <summary>
    ''' Setting this False clears only the left margin column; the other margins keep their values.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MarginLeftHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.MarginLeft).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginLeft)
            If Not Value Then
                SetColumnValue(Columns.MarginLeft, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.MarginLeft, 0)
            End If
        End Set
    End Property

    <XmlAttribute("MarginRight")> _
    Public Property MarginRight() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginRight)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.MarginRight, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property MarginRightHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.MarginRight).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginRight)
            If Not Value Then
                SetColumnValue(Columns.MarginRight, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.MarginRight, 0)
            End If
        End Set
    End Property

    <XmlAttribute("MarginTop")> _
    Public Property MarginTop() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginTop)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.MarginTop, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property MarginTopHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.MarginTop).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginTop)
            If Not Value Then
                SetColumnValue(Columns.MarginTop, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.MarginTop, 0)
            End If
        End Set
    End Property

    <XmlAttribute("MarginBottom")> _
    Public Property MarginBottom() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginBottom)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.MarginBottom, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property MarginBottomHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.MarginBottom).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.MarginBottom)
            If Not Value Then
                SetColumnValue(Columns.MarginBottom, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.MarginBottom, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean variant: NULL reads as False, which cannot be told apart from a stored False except
    ''' through ComLegendaHasValue.
    ''' </summary>
    <XmlAttribute("ComLegenda")> _
    Public Property ComLegenda() As Boolean

        Get
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.ComLegenda)
            If Not nv.HasValue Then
                Return False
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Boolean)
            SetColumnValue(Columns.ComLegenda, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property ComLegendaHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.ComLegenda).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.ComLegenda)
            If Not Value Then
                SetColumnValue(Columns.ComLegenda, Nothing)
            ElseIf Value And Not nv.HasValue Then
                ' True on a NULL column stores False, the same value the getter already returned,
                ' so only the HasValue reading changes.
                SetColumnValue(Columns.ComLegenda, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same NULL-to-0.0 mapping as the other Double properties.
    ''' </summary>
    <XmlAttribute("LargPagina")> _
    Public Property LargPagina() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.LargPagina)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.LargPagina, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property LargPaginaHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.LargPagina).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.LargPagina)
            If Not Value Then
                SetColumnValue(Columns.LargPagina, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.LargPagina, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EspacamentoVertical")> _
    Public Property EspacamentoVertical() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.EspacamentoVertical)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.EspacamentoVertical, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property EspacamentoVerticalHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.EspacamentoVertical).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.EspacamentoVertical)
            If Not Value Then
                SetColumnValue(Columns.EspacamentoVertical, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.EspacamentoVertical, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean property; NULL reads as False.
    ''' </summary>
    <XmlAttribute("Esticar")> _
    Public Property Esticar() As Boolean

        Get
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.Esticar)
            If Not nv.HasValue Then
                Return False
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Boolean)
            SetColumnValue(Columns.Esticar, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property EsticarHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.Esticar).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.Esticar)
            If Not Value Then
                SetColumnValue(Columns.Esticar, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.Esticar, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean property; NULL reads as False.
    ''' </summary>
    <XmlAttribute("RollPaper")> _
    Public Property RollPaper() As Boolean

        Get
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.RollPaper)
            If Not nv.HasValue Then
                Return False
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Boolean)
            SetColumnValue(Columns.RollPaper, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property RollPaperHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.RollPaper).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.RollPaper)
            If Not Value Then
                SetColumnValue(Columns.RollPaper, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.RollPaper, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime variant: NULL reads as a fixed fallback date rather than DateTime.MinValue, so a
    ''' check against MinValue will not detect a missing value; use CreatedOnHasValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime

        Get
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not nv.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            SetColumnValue(Columns.CreatedOn, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not Value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf Value And Not nv.HasValue Then
                ' True on a NULL column writes the same fallback date the getter returns for NULL,
                ' so reads before and after look identical while HasValue changes from False to
                ' True.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns pass NULL straight through as Nothing and have no HasValue companion.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String

        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.CreatedBy, Value)
        End Set

    End Property

    ''' <summary>
    ''' Same fallback-date mapping as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime

        Get
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not nv.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not Value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String

        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.ModifiedBy, Value)
        End Set

    End Property

    ''' <summary>
    ''' Same fallback-date mapping; a row whose date column is NULL reads as the fallback here, so
    ''' test DeletedOnHasValue rather than the date itself.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime

        Get
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not nv.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As DateTime)
            SetColumnValue(Columns.DeletedOn, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not Value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String

        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal Value As String)
            SetColumnValue(Columns.DeletedBy, Value)
        End Set

    End Property

    ''' <summary>
    ''' Double property, NULL read as 0.0; a point size of 0 and no value are only distinguishable
    ''' through TamanhoLetraPtHasValue.
    ''' </summary>
    <XmlAttribute("TamanhoLetraPt")> _
    Public Property TamanhoLetraPt() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.TamanhoLetraPt)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.TamanhoLetraPt, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property TamanhoLetraPtHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.TamanhoLetraPt).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.TamanhoLetraPt)
            If Not Value Then
                SetColumnValue(Columns.TamanhoLetraPt, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.TamanhoLetraPt, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The byte array passes through unchanged, so Nothing means the column is NULL; there is no
    ''' HasValue companion.
    ''' </summary>
    <XmlAttribute("Logotipo")> _
    Public Property Logotipo() As Byte()

        Get
            Return GetColumnValue(Of Byte())(Columns.Logotipo)
        End Get
        Set(ByVal Value As Byte())
            SetColumnValue(Columns.Logotipo, Value)
        End Set

    End Property

    ''' <summary>
    ''' Double property, NULL read as 0.0; index 20 in the typed column properties.
    ''' </summary>
    <XmlAttribute("EspacamentoHorizontal")> _
    Public Property EspacamentoHorizontal() As Double

        Get
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.EspacamentoHorizontal)
            If Not nv.HasValue Then
                Return 0.0
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Double)
            SetColumnValue(Columns.EspacamentoHorizontal, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property EspacamentoHorizontalHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.EspacamentoHorizontal).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Double? = GetColumnValue(Of Double?)(Columns.EspacamentoHorizontal)
            If Not Value Then
                SetColumnValue(Columns.EspacamentoHorizontal, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.EspacamentoHorizontal, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last mapped property, Boolean with NULL read as False; its column is index 21.
    ''' </summary>
    <XmlAttribute("MostrarLocal")> _
    Public Property MostrarLocal() As Boolean

        Get
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.MostrarLocal)
            If Not nv.HasValue Then
                Return False
            Else
                Return nv.Value
            End If
        End Get
        Set(ByVal Value As Boolean)
            SetColumnValue(Columns.MostrarLocal, Value)
        End Set

    End Property

    <XmlIgnore()> _
    Public Property MostrarLocalHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.MostrarLocal).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim nv As Boolean? = GetColumnValue(Of Boolean?)(Columns.MostrarLocal)
            If Not Value Then
                SetColumnValue(Columns.MostrarLocal, Nothing)
            ElseIf Value And Not nv.HasValue Then
                SetColumnValue(Columns.MostrarLocal, False)
            End If
        End Set
    End Property

#End Region

    '''<summary>
    '''Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varAltura As Double, ByVal varColunas As Integer, ByVal varMarginLeft As Double, ByVal varMarginRight As Double, ByVal varMarginTop As Double, ByVal varMarginBottom As Double, ByVal varComLegenda As Boolean, ByVal varLargPagina As Double, ByVal varEspacamentoVertical As Double, ByVal varEsticar As Boolean, ByVal varRollPaper As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varTamanhoLetraPt As Double, ByVal varLogotipo As Byte(), ByVal varEspacamentoHorizontal As Double, ByVal varMostrarLocal As Boolean)
        ' The parameterless constructor applies defaults and marks the record new; the key is
        ' never set because the column is an identity.
        Dim item As New I_ConfigEtiquetas()

        ' Each nullable value column receives a concrete value, since these parameters are
        ' non-nullable; NULL can only arrive through the String and Byte() arguments.
        item.Altura = varAltura
        item.Colunas = varColunas
        item.MarginLeft = varMarginLeft
        item.MarginRight = varMarginRight
        item.MarginTop = varMarginTop
        item.MarginBottom = varMarginBottom
        item.ComLegenda = varComLegenda
        item.LargPagina = varLargPagina
        item.EspacamentoVertical = varEspacamentoVertical
        item.Esticar = varEsticar
        item.RollPaper = varRollPaper
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.TamanhoLetraPt = varTamanhoLetraPt
        item.Logotipo = varLogotipo
        item.EspacamentoHorizontal = varEspacamentoHorizontal
        item.MostrarLocal = varMostrarLocal

        ' Save receives a user name: the current web request's user when an HttpContext exists,
        ' otherwise the identity of the thread's principal, so the same method works inside and
        ' outside a web request.
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    
    '''<summary>
    '''Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_ConfigEtiquetas As Integer, ByVal varAltura As Double, ByVal varColunas As Integer, ByVal varMarginLeft As Double, ByVal varMarginRight As Double, ByVal varMarginTop As Double, ByVal varMarginBottom As Double, ByVal varComLegenda As Boolean, ByVal varLargPagina As Double, ByVal varEspacamentoVertical As Double, ByVal varEsticar As Boolean, ByVal varRollPaper As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varTamanhoLetraPt As Double, ByVal varLogotipo As Byte(), ByVal varEspacamentoHorizontal As Double, ByVal varMostrarLocal As Boolean)
        ' Builds a fresh instance instead of loading the row, so every column is overwritten with
        ' the arguments; a caller changing one field must pass the current values of all the
        ' others, including the audit pairs.
        Dim item As New I_ConfigEtiquetas()

        ' The key argument selects the row that the save updates.
        item.PK_ConfigEtiquetas = varPK_ConfigEtiquetas

        item.Altura = varAltura

        item.Colunas = varColunas

        item.MarginLeft = varMarginLeft

        item.MarginRight = varMarginRight

        item.MarginTop = varMarginTop

        item.MarginBottom = varMarginBottom

        item.ComLegenda = varComLegenda

        item.LargPagina = varLargPagina

        item.EspacamentoVertical = varEspacamentoVertical

        item.Esticar = varEsticar

        item.RollPaper = varRollPaper

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.TamanhoLetraPt = varTamanhoLetraPt

        item.Logotipo = varLogotipo

        item.EspacamentoHorizontal = varEspacamentoHorizontal

        item.MostrarLocal = varMostrarLocal

        ' The parameterless constructor called MarkNew; clearing IsNew here makes Save update the
        ' row with this key instead of inserting a new one.
        item.IsNew = False
        If (System.Web.HttpContext.Current IsNot Nothing) Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property indexes Schema.Columns by position, which works only while the
    ''' Add order in GetTableSchema stays the same; index 0 is the key.
    ''' </summary>
    Public Shared ReadOnly Property PK_ConfigEtiquetasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AlturaColumn() As TableSchema.TableColumn
        Get
            ' Index 1 holds Altura because it was the second column added.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ColunasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property MarginLeftColumn() As TableSchema.TableColumn
        Get
            ' Indexes 3 to 6 are the margins in left, right, top, bottom order.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property MarginRightColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property MarginTopColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property MarginBottomColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ComLegendaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property LargPaginaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property EspacamentoVerticalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property EsticarColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property RollPaperColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indexes 12 to 17 follow the date and name pairs in their declared order.
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property TamanhoLetraPtColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property LogotipoColumn() As TableSchema.TableColumn
        Get
            ' Index 19 is Logotipo because it was the twentieth column added, ahead of the
            ' horizontal spacing.
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property EspacamentoHorizontalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property MostrarLocalColumn() As TableSchema.TableColumn
        Get
            ' Index 21, the last, returns MostrarLocal; adding a column anywhere but the end of
            ' GetTableSchema would move this.
            Return Schema.Columns(21)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings that every GetColumnValue and SetColumnValue call
    ''' uses as keys; each must equal the ColumnName set in GetTableSchema, or reads and writes
    ''' would target a column the schema does not declare.
    ''' </summary>
    Public Structure Columns

        Public Padding As Integer
        ''' <summary>
        ''' The key column name, also the name the key property reads and writes.
        ''' </summary>
        Public Shared PK_ConfigEtiquetas As String = "PK_ConfigEtiquetas"
        Public Shared Altura As String = "Altura"
        Public Shared Colunas As String = "Colunas"
        Public Shared MarginLeft As String = "MarginLeft"
        Public Shared MarginRight As String = "MarginRight"
        Public Shared MarginTop As String = "MarginTop"
        Public Shared MarginBottom As String = "MarginBottom"
        Public Shared ComLegenda As String = "ComLegenda"
        Public Shared LargPagina As String = "LargPagina"
        Public Shared EspacamentoVertical As String = "EspacamentoVertical"
        Public Shared Esticar As String = "Esticar"
        Public Shared RollPaper As String = "RollPaper"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared TamanhoLetraPt As String = "TamanhoLetraPt"
        Public Shared Logotipo As String = "Logotipo"
        Public Shared EspacamentoHorizontal As String = "EspacamentoHorizontal"
        Public Shared MostrarLocal As String = "MostrarLocal"
    End Structure

#End Region

End Class
End Namespace
