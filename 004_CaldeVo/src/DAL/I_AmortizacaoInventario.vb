' Maps the I_AmortizacaoInventario table of the "Inventario" data provider onto a SubSonic
' ActiveRecord class, and pairs it with a strongly typed list of those records. The shared table
' schema is built on first use, by any constructor or by the Schema property, and is then
' registered with the provider so that queries can resolve the table by name. Typed properties
' read and write column values through the base class. On read they turn database nulls into 0,
' 0.0 or 1 January 1900, and companion HasValue properties detect or set the nulls. Shared Insert
' and Update helpers fill a fresh record from their arguments and save it under the caller's
' identity name. The collection's Filter trims already loaded items in memory by equality
' conditions.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_AmortizacaoInventario class.
    ''' </summary>
    <Serializable()> _
    Public Class I_AmortizacaoInventarioCollection
        Inherits ActiveList(Of I_AmortizacaoInventario, I_AmortizacaoInventarioCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, each item that fails any Equals condition in the list's Where set,
        ''' and returns this same list instance rather than a filtered copy.
        ''' </summary>
        Public Function Filter() As I_AmortizacaoInventarioCollection
            ' Walking from the last index down means that removing item i never shifts the
            ' positions of items not yet visited. For example, with 3 items where index 2 fails,
            ' index 2 is removed first, and indices 1 and 0 are still where the loop expects them.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_AmortizacaoInventario = Me(i)


                For Each where As Where In Me.wheres

                    Dim remove As Boolean = False
                    ' The condition's column name is looked up as a property name. This works
                    ' because each property of the record is named exactly like its column, as the
                    ' Columns structure shows.
                    Dim p As PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If p.CanRead Then
                        Dim itemValue As Object = p.GetValue(item, Nothing)
                        ' Only Comparison.Equals is evaluated. A condition with any other
                        ' comparison leaves remove False, so it never drops an item.
                        Select Case where.Comparison

                            Case Comparison.Equals
                                ' Because the nullable getters return 0, 0.0 or 1900-01-01 for
                                ' nulls, a null column matches a condition on that placeholder
                                ' value. Object.Equals also needs the boxed types to agree: an
                                ' Integer property holding 5 does not equal a Long parameter value
                                ' of 5.
                                If Not (Object.Equals(itemValue, where.ParameterValue)) Then
                                    remove = True
                                End If

                        End Select

                    End If

                    ' Once an item fails one condition it is removed, and the remaining conditions
                    ' are skipped for it, since it is no longer in the list.
                    If remove Then
                        Me.Remove(item)
                        Exit For

                    End If

                Next
            Next
            ' Returning Me lets callers chain calls on the same list.
            Return Me
        End Function

    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_AmortizacaoInventario table.
    ''' </summary>
    <Serializable()> _
    Public Class I_AmortizacaoInventario
        Inherits ActiveRecord(Of I_AmortizacaoInventario)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds the shared schema if needed, applies column defaults through the base class, and
        ''' marks the record new so that a later Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With True, ForceDefaults takes the place of the SetDefaults step; with False neither is
        ''' called. In both cases the record is marked new.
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
        ''' SetSQLProps runs first so that the schema exists before LoadByKey looks up the row whose
        ''' primary key equals keyID.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Uses the same setup order as the key constructor, but loads by matching columnName
        ''' against columnValue instead of by key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor and the Schema property call this, so whichever of them runs first is
        ''' the one that builds the schema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily initialised: the first read builds the schema if no constructor has done so yet.
        ''' This lets shared members such as CreateQuery and the typed column accessors work before
        ''' any instance exists.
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
        ''' Skips all work once the base class reports the schema as initialised. The order in which
        ''' columns are added fixes the indexes 0 to 9 used by the typed column accessors, so adding
        ''' or reordering a column means renumbering those accessors.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_AmortizacaoInventario", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPk_AmortizacaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPk_AmortizacaoInventario.ColumnName = "Pk_AmortizacaoInventario"
                colvarPk_AmortizacaoInventario.DataType = DbType.Int32
                colvarPk_AmortizacaoInventario.MaxLength = 0
                ' The key is an identity column filled by the database, which is why Insert never
                ' sets it while Update must pass it to name the target row.
                colvarPk_AmortizacaoInventario.AutoIncrement = True
                colvarPk_AmortizacaoInventario.IsNullable = False
                colvarPk_AmortizacaoInventario.IsPrimaryKey = True
                colvarPk_AmortizacaoInventario.IsForeignKey = False
                colvarPk_AmortizacaoInventario.IsReadOnly = False
                schema.Columns.Add(colvarPk_AmortizacaoInventario)

                Dim colvarFk_Iventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_Iventario.ColumnName = "Fk_Iventario"
                colvarFk_Iventario.DataType = DbType.Int32
                colvarFk_Iventario.MaxLength = 0
                colvarFk_Iventario.AutoIncrement = False
                ' Every column after the key allows nulls. For that reason each non-string
                ' property below maps a null to a placeholder on read and has a HasValue partner.
                colvarFk_Iventario.IsNullable = True
                colvarFk_Iventario.IsPrimaryKey = False
                colvarFk_Iventario.IsForeignKey = False
                colvarFk_Iventario.IsReadOnly = False
                schema.Columns.Add(colvarFk_Iventario)

                Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarData.ColumnName = "Data"
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False
                schema.Columns.Add(colvarData)

                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                ' Non-Unicode text of up to 250 characters. Tipo is the only text column, and its
                ' property passes a null through as Nothing.
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 250
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                schema.Columns.Add(colvarTipo)

                Dim colvarFk_CodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_CodAquisicao.ColumnName = "Fk_CodAquisicao"
                colvarFk_CodAquisicao.DataType = DbType.Int32
                colvarFk_CodAquisicao.MaxLength = 0
                colvarFk_CodAquisicao.AutoIncrement = False
                colvarFk_CodAquisicao.IsNullable = True
                colvarFk_CodAquisicao.IsPrimaryKey = False
                colvarFk_CodAquisicao.IsForeignKey = False
                colvarFk_CodAquisicao.IsReadOnly = False
                schema.Columns.Add(colvarFk_CodAquisicao)

                Dim colvarValorBruto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorBruto.ColumnName = "ValorBruto"
                colvarValorBruto.DataType = DbType.Double
                colvarValorBruto.MaxLength = 0
                colvarValorBruto.AutoIncrement = False
                colvarValorBruto.IsNullable = True
                colvarValorBruto.IsPrimaryKey = False
                colvarValorBruto.IsForeignKey = False
                colvarValorBruto.IsReadOnly = False
                schema.Columns.Add(colvarValorBruto)

                Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarVidaUtil.ColumnName = "VidaUtil"
                colvarVidaUtil.DataType = DbType.Int32
                colvarVidaUtil.MaxLength = 0
                colvarVidaUtil.AutoIncrement = False
                colvarVidaUtil.IsNullable = True
                colvarVidaUtil.IsPrimaryKey = False
                colvarVidaUtil.IsForeignKey = False
                colvarVidaUtil.IsReadOnly = False
                schema.Columns.Add(colvarVidaUtil)

                Dim colvarTaxa As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTaxa.ColumnName = "Taxa"
                colvarTaxa.DataType = DbType.Double
                colvarTaxa.MaxLength = 0
                colvarTaxa.AutoIncrement = False
                colvarTaxa.IsNullable = True
                colvarTaxa.IsPrimaryKey = False
                colvarTaxa.IsForeignKey = False
                colvarTaxa.IsReadOnly = False
                schema.Columns.Add(colvarTaxa)

                Dim colvarValorAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorAmortizacao.ColumnName = "ValorAmortizacao"
                colvarValorAmortizacao.DataType = DbType.Double
                colvarValorAmortizacao.MaxLength = 0
                colvarValorAmortizacao.AutoIncrement = False
                colvarValorAmortizacao.IsNullable = True
                colvarValorAmortizacao.IsPrimaryKey = False
                colvarValorAmortizacao.IsForeignKey = False
                colvarValorAmortizacao.IsReadOnly = False
                schema.Columns.Add(colvarValorAmortizacao)

                Dim colvarValorLiquido As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorLiquido.ColumnName = "ValorLiquido"
                colvarValorLiquido.DataType = DbType.Double
                colvarValorLiquido.MaxLength = 0
                colvarValorLiquido.AutoIncrement = False
                colvarValorLiquido.IsNullable = True
                colvarValorLiquido.IsPrimaryKey = False
                colvarValorLiquido.IsForeignKey = False
                colvarValorLiquido.IsReadOnly = False
                schema.Columns.Add(colvarValorLiquido)

                ' The schema is stored as the shared BaseSchema and also registered under the
                ' table name, so that queries built through the "Inventario" provider can find its
                ' columns.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_AmortizacaoInventario", schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"

        Public Shared Function CreateQuery() As Query
            ' Reading Schema forces schema setup, so a query can be created without any instance.
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        <XmlAttribute("Pk_AmortizacaoInventario")> _
        Public Property Pk_AmortizacaoInventario() As Integer
            Get
                ' The key column is not nullable, so it is read directly as Integer with no null
                ' mapping.
                Return GetColumnValue(Of Integer)(Columns.Pk_AmortizacaoInventario)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_AmortizacaoInventario, value)
            End Set
        End Property

        <XmlAttribute("Fk_Iventario")> _
        Public Property Fk_Iventario() As Integer
            Get
                ' A null in the database reads back as 0, which cannot be told apart from a stored
                ' 0 here; Fk_IventarioHasValue makes that distinction.
                Dim varFk_Iventario As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Iventario)
                If varFk_Iventario Is Nothing Then
                    Return 0
                Else
                    Return varFk_Iventario
                End If
            End Get
            Set(ByVal value As Integer)
                ' Any Integer, including 0, is stored as a real value. Only the HasValue setter
                ' ever writes a null.
                SetColumnValue(Columns.Fk_Iventario, value)
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML serialization. The getter reports whether the column is non-null.
        ''' Setting False stores a null. Setting True stores 0 only when the column is currently
        ''' null, so if it holds 7 it stays 7, and if it is null it becomes 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_IventarioHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.Fk_Iventario) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Iventario)

                If Not value Then
                    SetColumnValue(Columns.Fk_Iventario, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.Fk_Iventario, 0)
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                Dim varData As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)
                If varData Is Nothing Then
                    ' A null date reads back as 1 January 1900, the same placeholder the
                    ' DataHasValue setter writes.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varData
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.Data, value)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same rules as Fk_IventarioHasValue: False writes a null, and True fills a
        ''' null with 1 January 1900 but keeps an existing date.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.Data) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.Data)

                If Not value Then
                    SetColumnValue(Columns.Data, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("Tipo")> _
        Public Property Tipo() As String
            Get
                ' Strings need no placeholder: a null column comes back as Nothing, so there is no
                ' TipoHasValue property.
                Return GetColumnValue(Of String)(Columns.Tipo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Tipo, value)
            End Set
        End Property

        ''' <summary>
        ''' Same null handling as Fk_Iventario: a null reads as 0, and Fk_CodAquisicaoHasValue
        ''' distinguishes a null from a stored 0.
        ''' </summary>
        <XmlAttribute("Fk_CodAquisicao")> _
        Public Property Fk_CodAquisicao() As Integer
            Get
                Dim varFk_CodAquisicao As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAquisicao)
                If varFk_CodAquisicao Is Nothing Then
                    Return 0
                Else
                    Return varFk_CodAquisicao
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_CodAquisicao, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Fk_CodAquisicaoHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.Fk_CodAquisicao) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_CodAquisicao)

                If Not value Then
                    SetColumnValue(Columns.Fk_CodAquisicao, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.Fk_CodAquisicao, 0)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' The Double columns ValorBruto, Taxa, ValorAmortizacao and ValorLiquido all read a null
        ''' as 0.0, and their HasValue setters write 0 when asked to fill a null.
        ''' </summary>
        <XmlAttribute("ValorBruto")> _
        Public Property ValorBruto() As Double
            Get
                Dim varValorBruto As Double? = GetColumnValue(Of Double?)(Columns.ValorBruto)
                If varValorBruto Is Nothing Then
                    Return 0.0
                Else
                    Return varValorBruto
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorBruto, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorBrutoHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.ValorBruto) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Double? = GetColumnValue(Of Double?)(Columns.ValorBruto)

                If Not value Then
                    SetColumnValue(Columns.ValorBruto, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.ValorBruto, 0)
                    End If
                End If

            End Set
        End Property

        ''' <summary>
        ''' Integer column with the same pattern: a null reads as 0, and VidaUtilHasValue reports or
        ''' sets the null.
        ''' </summary>
        <XmlAttribute("VidaUtil")> _
        Public Property VidaUtil() As Integer
            Get
                Dim varVidaUtil As Integer? = GetColumnValue(Of Integer?)(Columns.VidaUtil)
                If varVidaUtil Is Nothing Then
                    Return 0
                Else
                    Return varVidaUtil
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.VidaUtil, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property VidaUtilHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.VidaUtil) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Integer? = GetColumnValue(Of Integer?)(Columns.VidaUtil)

                If Not value Then
                    SetColumnValue(Columns.VidaUtil, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.VidaUtil, 0)
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("Taxa")> _
        Public Property Taxa() As Double
            Get
                Dim varTaxa As Double? = GetColumnValue(Of Double?)(Columns.Taxa)
                If varTaxa Is Nothing Then
                    Return 0.0
                Else
                    Return varTaxa
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Taxa, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property TaxaHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.Taxa) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Double? = GetColumnValue(Of Double?)(Columns.Taxa)

                If Not value Then
                    SetColumnValue(Columns.Taxa, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.Taxa, 0)
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("ValorAmortizacao")> _
        Public Property ValorAmortizacao() As Double
            Get
                Dim varValorAmortizacao As Double? = GetColumnValue(Of Double?)(Columns.ValorAmortizacao)
                If varValorAmortizacao Is Nothing Then
                    Return 0.0
                Else
                    Return varValorAmortizacao
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorAmortizacao, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorAmortizacaoHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.ValorAmortizacao) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Double? = GetColumnValue(Of Double?)(Columns.ValorAmortizacao)

                If Not value Then
                    SetColumnValue(Columns.ValorAmortizacao, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.ValorAmortizacao, 0)
                    End If
                End If

            End Set
        End Property

        <XmlAttribute("ValorLiquido")> _
        Public Property ValorLiquido() As Double
            Get
                Dim varValorLiquido As Double? = GetColumnValue(Of Double?)(Columns.ValorLiquido)
                If varValorLiquido Is Nothing Then
                    Return 0.0
                Else
                    Return varValorLiquido
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorLiquido, value)
            End Set
        End Property

        ''' <summary>
        ''' Last of the HasValue pairs. False clears ValorLiquido to null, and True fills only a
        ''' null with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorLiquidoHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.ValorLiquido) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Double? = GetColumnValue(Of Double?)(Columns.ValorLiquido)

                If Not value Then
                    SetColumnValue(Columns.ValorLiquido, Nothing)
                Else
                    If value And hasVal Is Nothing Then
                        SetColumnValue(Columns.ValorLiquido, 0)
                    End If
                End If

            End Set
        End Property

#End Region

#Region "Constructors"
        ''' <summary>
        ''' Creates a new record, copies every argument into it and saves it, leaving the key to the
        ''' database. Save receives the web user's identity name inside an HTTP request, and
        ''' otherwise the current thread principal's name.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_Iventario As Integer, ByVal varData As DateTime, ByVal varTipo As String, ByVal varFk_CodAquisicao As Integer, ByVal varValorBruto As Double, ByVal varVidaUtil As Integer, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double)

            ' The default constructor marks the record new, which makes the Save below an insert.
            Dim item As New I_AmortizacaoInventario()

            ' Value-typed parameters cannot carry a null, so every nullable column except Tipo is
            ' stored as a value. Passing Nothing for varTipo is the only way to insert a null
            ' here.
            item.Fk_Iventario = varFk_Iventario
            item.Data = varData
            item.Tipo = varTipo
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido
            ' HttpContext.Current is Nothing outside an ASP.NET request, which is why the thread
            ' principal is used as the fallback.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        ''' <summary>
        ''' Overwrites all nine non-key columns of the row named by varPk_AmortizacaoInventario
        ''' without reading it first. A column cannot be left unchanged, nor set to null except
        ''' Tipo, through this method.
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_AmortizacaoInventario As Integer, ByVal varFk_Iventario As Integer, ByVal varData As DateTime, ByVal varTipo As String, ByVal varFk_CodAquisicao As Integer, ByVal varValorBruto As Double, ByVal varVidaUtil As Integer, ByVal varTaxa As Double, ByVal varValorAmortizacao As Double, ByVal varValorLiquido As Double)

            Dim item As New I_AmortizacaoInventario()

            item.Pk_AmortizacaoInventario = varPk_AmortizacaoInventario
            item.Fk_Iventario = varFk_Iventario
            item.Data = varData
            item.Tipo = varTipo
            item.Fk_CodAquisicao = varFk_CodAquisicao
            item.ValorBruto = varValorBruto
            item.VidaUtil = varVidaUtil
            item.Taxa = varTaxa
            item.ValorAmortizacao = varValorAmortizacao
            item.ValorLiquido = varValorLiquido
            ' The constructor marked the record new. Clearing the flag makes Save treat it as the
            ' existing row with this key, instead of inserting another row.
            item.IsNew = False
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' The typed column accessors return schema columns by position, relying on the order in
        ''' GetTableSchema, where index 0 is the key.
        ''' </summary>
        Public Shared ReadOnly Property Pk_AmortizacaoInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_IventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_CodAquisicaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorBrutoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property TaxaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ValorAmortizacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        ''' <summary>
        ''' Index 9 is the last column added in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property ValorLiquidoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings. The properties use them with GetColumnValue
        ''' and SetColumnValue, and they match the property names that Filter resolves by
        ''' reflection.
        ''' </summary>
        Public Structure Columns

            Dim x As Integer
            Public Shared Pk_AmortizacaoInventario As String = "Pk_AmortizacaoInventario"
            Public Shared Fk_Iventario As String = "Fk_Iventario"
            Public Shared Data As String = "Data"
            Public Shared Tipo As String = "Tipo"
            Public Shared Fk_CodAquisicao As String = "Fk_CodAquisicao"
            Public Shared ValorBruto As String = "ValorBruto"
            Public Shared VidaUtil As String = "VidaUtil"
            Public Shared Taxa As String = "Taxa"
            Public Shared ValorAmortizacao As String = "ValorAmortizacao"
            Public Shared ValorLiquido As String = "ValorLiquido"

        End Structure

#End Region

    End Class

End Namespace
