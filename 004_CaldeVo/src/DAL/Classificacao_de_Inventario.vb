' Maps the dbo table I_ClassificacaoInventario of the Inventario data provider to an ActiveRecord
' class, plus a list type that can filter already loaded rows in memory. The record builds its
' table schema once, registers it with the provider, and then reads and writes each column through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Every
' constructor and the Schema property go through SetSQLProps first, so the shared schema exists
' before defaults, loads, queries or the index-based column properties use it. Insert and Update
' are shared shortcuts that fill a fresh record and save it under the current user's name.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
#End Region
Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_ClassificacaoInventario class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ClassificacaoInventarioCollection
        Inherits ActiveList(Of I_ClassificacaoInventario, I_ClassificacaoInventarioCollection)

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Narrows this same list in place against the conditions held in wheres and returns it, so
        ''' callers can chain on the result; nothing is re-read from the database.
        ''' </summary>
        Public Function Filter() As I_ClassificacaoInventarioCollection
            ' Walking from the last index down keeps removal from shifting items that are still to
            ' be visited; for items A, B, C where only B fails, i=2 keeps C, i=1 removes B, and
            ' i=0 still reaches A.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_ClassificacaoInventario = Me(i)
                ' Each condition is tested separately, so an item is kept only if it passes all of
                ' them.
                For Each w As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' The condition's column name is looked up as a property name on the record,
                    ' so it has to match one of the public properties below exactly.
                    Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim colvalue As Object = pi.GetValue(item, Nothing)
                        ' Only equality conditions can remove an item; a condition with any other
                        ' comparison leaves the item in the list.
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares boxed values, so a stored Double 5 and an
                                ' Integer parameter 5 do not count as equal and the item is
                                ' removed.
                                If Not Object.Equals(colvalue, w.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' The item is already gone, so the remaining conditions are skipped rather
                        ' than trying to remove it again.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_ClassificacaoInventario table.
    ''' </summary>
    <Serializable()> _
    Public Class I_ClassificacaoInventario
        Inherits ActiveRecord(Of I_ClassificacaoInventario)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates a record for insertion with the in-code defaults applied; MarkNew makes a later
        ''' Save insert a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With False, neither SetDefaults nor ForceDefaults runs, so the columns start unset; with
        ''' True, the database defaults are applied instead of the in-code ones.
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
        ''' Loads an existing row by primary key value; MarkNew is not called here, so the record is
        ''' not marked new.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose given column equals the given value, after the schema and defaults
        ''' are in place.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Runs first in every constructor so the shared schema is built before any column is
        ''' touched.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema Accessor"

        ''' <summary>
        ''' Builds the schema on first access, so shared members such as CreateQuery and the typed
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
            ' The guard makes the schema build and the provider registration happen once rather
            ' than on every construction.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_ClassificacaoInventario", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPk_ClassificacaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Identity primary key: AutoIncrement means Insert never sets it, and the database
                ' supplies the value.
                colvarPk_ClassificacaoInventario.ColumnName = "Pk_ClassificacaoInventario"
                colvarPk_ClassificacaoInventario.DataType = DbType.Int32
                colvarPk_ClassificacaoInventario.MaxLength = 0
                colvarPk_ClassificacaoInventario.AutoIncrement = True
                colvarPk_ClassificacaoInventario.IsNullable = False
                colvarPk_ClassificacaoInventario.IsPrimaryKey = True
                colvarPk_ClassificacaoInventario.IsForeignKey = False
                colvarPk_ClassificacaoInventario.IsReadOnly = False
                schemaTable.Columns.Add(colvarPk_ClassificacaoInventario)

                Dim colvarClasse As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarClasse.ColumnName = "Classe"
                ' AnsiString maps to a non-Unicode character column, unlike Designacao and the
                ' user-name columns, which use the Unicode DbType.String.
                colvarClasse.DataType = DbType.AnsiString
                ' MaxLength is the declared column size in characters; numeric and date columns
                ' use 0.
                colvarClasse.MaxLength = 50
                colvarClasse.AutoIncrement = False
                colvarClasse.IsNullable = True
                colvarClasse.IsPrimaryKey = False
                colvarClasse.IsForeignKey = False
                colvarClasse.IsReadOnly = False
                schemaTable.Columns.Add(colvarClasse)

                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTipo.ColumnName = "Tipo"
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 50
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                schemaTable.Columns.Add(colvarTipo)

                Dim colvarBem As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarBem.ColumnName = "Bem"
                colvarBem.DataType = DbType.AnsiString
                colvarBem.MaxLength = 50
                colvarBem.AutoIncrement = False
                colvarBem.IsNullable = True
                colvarBem.IsPrimaryKey = False
                colvarBem.IsForeignKey = False
                colvarBem.IsReadOnly = False
                schemaTable.Columns.Add(colvarBem)

                Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDesignacao.ColumnName = "Designacao"
                colvarDesignacao.DataType = DbType.String
                colvarDesignacao.MaxLength = 250
                colvarDesignacao.AutoIncrement = False
                colvarDesignacao.IsNullable = True
                colvarDesignacao.IsPrimaryKey = False
                colvarDesignacao.IsForeignKey = False
                colvarDesignacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarDesignacao)

                Dim colvarTaxaAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTaxaAmortizacao.ColumnName = "TaxaAmortizacao"
                ' Double column that allows nulls; the TaxaAmortizacao property below turns a null
                ' into 0.
                colvarTaxaAmortizacao.DataType = DbType.Double
                colvarTaxaAmortizacao.MaxLength = 0
                colvarTaxaAmortizacao.AutoIncrement = False
                colvarTaxaAmortizacao.IsNullable = True
                colvarTaxaAmortizacao.IsPrimaryKey = False
                colvarTaxaAmortizacao.IsForeignKey = False
                colvarTaxaAmortizacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarTaxaAmortizacao)

                Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarVidaUtil.ColumnName = "VidaUtil"
                colvarVidaUtil.DataType = DbType.Double
                colvarVidaUtil.MaxLength = 0
                colvarVidaUtil.AutoIncrement = False
                colvarVidaUtil.IsNullable = True
                colvarVidaUtil.IsPrimaryKey = False
                colvarVidaUtil.IsForeignKey = False
                colvarVidaUtil.IsReadOnly = False
                schemaTable.Columns.Add(colvarVidaUtil)

                Dim colvarClassificacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarClassificacao.ColumnName = "Classificacao"
                colvarClassificacao.DataType = DbType.AnsiString
                colvarClassificacao.MaxLength = 50
                colvarClassificacao.AutoIncrement = False
                colvarClassificacao.IsNullable = True
                colvarClassificacao.IsPrimaryKey = False
                colvarClassificacao.IsForeignKey = False
                colvarClassificacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarClassificacao)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' The audit columns are declared as plain nullable columns; in this file they are
                ' set only through the properties, Insert and Update.
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedOn)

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

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.String
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                ' The order of the Columns.Add calls above fixes the indexes used by the typed
                ' column properties, so inserting or reordering a column changes which column each
                ' of them returns.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ClassificacaoInventario", schemaTable)
            End If
        End Sub

#End Region
        ''' <summary>
        ''' Starts a query over this table; reading Schema makes sure the schema exists first.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#Region "Props"

        ''' <summary>
        ''' Each property is serialized as an XML attribute named after its column, while the
        ''' HasValue flags are marked XmlIgnore and left out.
        ''' </summary>
        <XmlAttribute("Pk_ClassificacaoInventario")> _
        Public Property Pk_ClassificacaoInventario() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_ClassificacaoInventario)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_ClassificacaoInventario, value)
            End Set
        End Property
        <XmlAttribute("Classe")> _
        Public Property Classe() As String
            Get
                Return GetColumnValue(Of String)(Columns.Classe)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Classe, value)
            End Set
        End Property
        <XmlAttribute("Tipo")> _
        Public Property Tipo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Tipo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Tipo, value)
            End Set
        End Property
        <XmlAttribute("Bem")> _
        Public Property Bem() As String
            Get
                Return GetColumnValue(Of String)(Columns.Bem)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Bem, value)
            End Set
        End Property
        <XmlAttribute("Designacao")> _
        Public Property Designacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Designacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Designacao, value)
            End Set
        End Property
        <XmlAttribute("TaxaAmortizacao")> _
        Public Property TaxaAmortizacao() As Double
            Get
                ' A database null reads back as 0, so a stored 0 and a missing value look the same
                ' here; TaxaAmortizacaoHasValue tells them apart.
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.TaxaAmortizacao)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.TaxaAmortizacao, value)
            End Set
        End Property
        ''' <summary>
        ''' Null flag for TaxaAmortizacao: reading it shows whether the column holds a value, and
        ''' writing it clears the value or gives it one.
        ''' </summary>
        <XmlIgnore()> _
        Public Property TaxaAmortizacaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of Double))(Columns.TaxaAmortizacao) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim targetVal As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.TaxaAmortizacao)
                ' Setting the flag to False stores a null, which the getter above then reports as
                ' 0.
                If Not value Then
                    SetColumnValue(Columns.TaxaAmortizacao, Nothing)
                ElseIf value And targetVal Is Nothing Then
                    SetColumnValue(Columns.TaxaAmortizacao, 0)
                End If
            End Set
        End Property
        <XmlAttribute("VidaUtil")> _
        Public Property VidaUtil() As Double
            Get
                ' Same rule as TaxaAmortizacao: a null life value reads as 0, and VidaUtilHasValue
                ' distinguishes the two cases.
                Dim val As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.VidaUtil, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property VidaUtilHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim targetVal As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.VidaUtil)
                If Not value Then
                    SetColumnValue(Columns.VidaUtil, Nothing)
                ElseIf value And targetVal Is Nothing Then
                    SetColumnValue(Columns.VidaUtil, 0)
                End If
            End Set
        End Property
        <XmlAttribute("Classificacao")> _
        Public Property Classificacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Classificacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Classificacao, value)
            End Set
        End Property
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not val.HasValue Then
                    ' A null date reads as 1 January 1900 instead of failing, so callers must use
                    ' CreatedOnHasValue to detect a missing date.
                    Return #1/1/1900#
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim targetVal As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And targetVal Is Nothing Then
                    ' Turning the flag on for a null date stores the same 1900 fallback value that
                    ' the getter returns.
                    SetColumnValue(Columns.CreatedOn, #1/1/1900#)
                End If
            End Set
        End Property
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not val.HasValue Then
                    ' Same fallback as CreatedOn: a null modification date reads as 1 January
                    ' 1900.
                    Return #1/1/1900#
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim targetVal As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And targetVal Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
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

#End Region

        ''' <summary>
        ''' Inserts a record, can be used with the Object Query Builder
        ''' </summary>
        Public Shared Sub Insert(ByVal varClasse As String, ByVal varTipo As String, ByVal varBem As String, ByVal varDesignacao As String, ByVal varTaxaAmortizacao As Double, ByVal varVidaUtil As Double, ByVal varClassificacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            ' The parameterless constructor marks the record new and applies defaults, so Save
            ' inserts a row and the database assigns the key.
            Dim item As New I_ClassificacaoInventario()

            item.Classe = varClasse

            item.Tipo = varTipo

            item.Bem = varBem

            item.Designacao = varDesignacao

            ' A Double argument cannot carry null, so this shortcut always stores a number; a null
            ' rate or life value has to be set through the HasValue properties on a record
            ' instead.
            item.TaxaAmortizacao = varTaxaAmortizacao

            item.VidaUtil = varVidaUtil

            item.Classificacao = varClassificacao

            item.CreatedOn = varCreatedOn

            item.ModifiedOn = varModifiedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedBy = varModifiedBy

            ' Inside a web request the save is attributed to the request user's name; otherwise
            ' the current thread principal's name is used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Query Builder
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_ClassificacaoInventario As Integer, ByVal varClasse As String, ByVal varTipo As String, ByVal varBem As String, ByVal varDesignacao As String, ByVal varTaxaAmortizacao As Double, ByVal varVidaUtil As Double, ByVal varClassificacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            ' Builds a record without reading the existing row, so every column below is
            ' overwritten with the arguments, including CreatedOn and CreatedBy.
            Dim item As New I_ClassificacaoInventario()

            ' The key chosen here decides which row the save targets.
            item.Pk_ClassificacaoInventario = varPk_ClassificacaoInventario

            item.Classe = varClasse

            item.Tipo = varTipo

            item.Bem = varBem

            item.Designacao = varDesignacao

            item.TaxaAmortizacao = varTaxaAmortizacao

            item.VidaUtil = varVidaUtil

            item.Classificacao = varClassificacao

            item.CreatedOn = varCreatedOn

            item.ModifiedOn = varModifiedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedBy = varModifiedBy

            ' Clearing IsNew makes Save update the existing row instead of inserting one.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#Region "Typed Columns"

        ''' <summary>
        ''' Each typed column property returns the schema column at a fixed index, matching the
        ''' order of the Add calls in GetTableSchema: 0 is the key, 1 Classe, up to 11 ModifiedBy.
        ''' </summary>
        Public Shared ReadOnly Property Pk_ClassificacaoInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property ClasseColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property BemColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property TaxaAmortizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ClassificacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names used as keys by every property accessor; each value must equal
        ''' the ColumnName set in GetTableSchema, or that property reads and writes a column that
        ''' does not exist.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared Pk_ClassificacaoInventario As String = "Pk_ClassificacaoInventario"
            Public Shared Classe As String = "Classe"
            Public Shared Tipo As String = "Tipo"
            Public Shared Bem As String = "Bem"
            Public Shared Designacao As String = "Designacao"
            Public Shared TaxaAmortizacao As String = "TaxaAmortizacao"
            Public Shared VidaUtil As String = "VidaUtil"
            Public Shared Classificacao As String = "Classificacao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure
#End Region
    End Class
End Namespace
