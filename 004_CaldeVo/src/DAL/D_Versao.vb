' Maps the dbo D_Versao table of the Inventario provider to an ActiveRecord class and a list
' class. The first use of a constructor or of Schema builds the column schema once and registers
' it with the provider, so queries and the namespace's shared Schema lookups can find it. Typed
' properties read and write column values by the names held in Columns, turning nulls in the
' integer and date columns into fixed defaults, with HasValue companions to detect or set null.
' Shared Insert and Update build a record from arguments and save it under the current user's
' name, and Filter prunes an already loaded list in memory.
Imports SubSonic
Imports System.Web


Namespace DAL
    ''' <summary>
    ''' Controller class for D_Versao
    ''' </summary>
    <Serializable()> _
    Public Class D_VersaoCollection
        Inherits ActiveList(Of D_Versao, D_VersaoCollection)
        ''' <summary>
        ''' Removes, in place, every loaded item whose property named by a where clause fails that
        ''' clause, and returns the same list. Only Equals clauses can remove an item; a clause with
        ''' any other comparison keeps it. Example: items with Versao "1", "2", "1" and one clause
        ''' Versao = "1" leave the first and third items.
        ''' </summary>
        Public Function Filter() As D_VersaoCollection
            ' Walks backwards so that removing the item at i leaves the indexes still to visit (0
            ' to i-1) unchanged; a forward walk would skip the item that slides into the freed
            ' slot.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_Versao = Me(i)
                For Each whereClause As [Where] In Me.wheres
                    Dim shouldRemove As Boolean = False
                    ' The clause's column name is looked up as a property name, which matches
                    ' because each typed property is named exactly as its column.
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        Select Case whereClause.Comparison
                            Case Comparison.Equals
                                ' Boxed values compare by type as well as value: an Integer 5
                                ' against a Long 5 is not equal, so the item is removed. For a
                                ' null string column val is Nothing, which equals only a
                                ' Nothing parameter.
                                If Not System.Object.Equals(val, whereClause.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If

                    ' Exit For stops checking the remaining clauses once the item is gone, so an
                    ' item is removed at most once.
                    If shouldRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

    ''' <summary>
    ''' Active Record object which wraps the D_Versao table
    ''' </summary>
    <Serializable()> _
    Public Class D_Versao
        Inherits ActiveRecord(Of D_Versao)
#Region ".ctors and Default Settings"
        ''' <summary>
        ''' New row: schema first, then the class's defaults, then MarkNew so that a later Save
        ''' inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With True, ForceDefaults applies the defaults; with False no defaults step runs at all,
        ''' unlike the parameterless constructor. Either way the record is marked new.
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
        ''' Loads an existing row by primary key and is not marked new. SetSQLProps must come first
        ''' so the schema exists before defaults and loading use it.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose named column equals the value; take the column name from Columns so
        ''' it matches the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Cheap to call repeatedly: GetTableSchema does nothing once the schema is initialized, so
        ''' every constructor calls this first.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region


#Region "Schema and Query Accessor"
        ''' <summary>
        ''' If BaseSchema is still unset it is built here, so shared callers such as CreateQuery and
        ''' the typed column properties work before any instance exists.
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
        ''' Builds the column list once, guarded by IsSchemaInitialized. The order of the
        ''' Columns.Add calls fixes the indexes used by the typed column properties below (PK_Versao
        ''' at 0 through ModifiedBy at 6), so inserting or reordering a column here must be mirrored
        ''' there.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As New TableSchema.Table("D_Versao", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKVersao As New TableSchema.TableColumn(schemaTable)
                colvarPKVersao.ColumnName = "PK_Versao"
                colvarPKVersao.DataType = DbType.Int32
                colvarPKVersao.MaxLength = 0
                ' Auto-increment primary key: the database assigns it on insert, which is why
                ' Insert below never sets it.
                colvarPKVersao.AutoIncrement = True
                colvarPKVersao.IsNullable = False
                colvarPKVersao.IsPrimaryKey = True
                colvarPKVersao.IsForeignKey = False
                colvarPKVersao.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKVersao)

                Dim colvarFKEscola As New TableSchema.TableColumn(schemaTable)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                ' Nullable in the schema, which is why FK_Escola has a HasValue companion; the
                ' nullable string columns simply read back as Nothing instead.
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKEscola)

                Dim colvarVersao As New TableSchema.TableColumn(schemaTable)
                colvarVersao.ColumnName = "Versao"
                colvarVersao.DataType = DbType.AnsiString
                ' At most 50 characters, as for CreatedBy and ModifiedBy; AnsiString maps to a
                ' non-Unicode column type.
                colvarVersao.MaxLength = 50
                colvarVersao.AutoIncrement = False
                colvarVersao.IsNullable = True
                colvarVersao.IsPrimaryKey = False
                colvarVersao.IsForeignKey = False
                colvarVersao.IsReadOnly = False
                schemaTable.Columns.Add(colvarVersao)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 50
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                ' Setting BaseSchema stops the Schema property from rebuilding; the registration
                ' under the name D_Versao is what DataService.GetSchema in the namespace's Schema
                ' class looks up.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("D_Versao", schemaTable)
            End If
        End Sub
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Starts a query bound to this table's schema, building the schema first if needed through
        ''' the Schema property.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region
        <System.Xml.Serialization.XmlAttribute("PK_Versao")> _
        Public Property PK_Versao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Versao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Versao, value)
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' Read as a nullable so that a database null maps to 0; callers that must tell
                ' null from a stored 0 use FK_EscolaHasValue.
                Dim tmpValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not tmpValue.HasValue Then
                    Return 0
                End If
                Return tmpValue.Value
            End Get
            Set(ByVal value As Integer)
                ' Always stores a concrete Integer, so this setter can never make the column null;
                ' FK_EscolaHasValue = False does that.
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to null; True writes 0 only when the column is null and
                ' leaves an existing value alone. Example: with FK_Escola 7, setting True keeps 7;
                ' with null it becomes 0.
                Dim currentValue As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If value = False Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                Else
                    If value And Not currentValue.HasValue Then
                        SetColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("Versao")> _
        Public Property Versao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Versao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Versao, value)
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads back as a fixed sentinel DateTime, the same one the
                ' HasValue setter writes, so test CreatedOnHasValue rather than comparing the
                ' returned date.
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not tmpValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmpValue.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Same rules as FK_EscolaHasValue: False writes null, True writes the sentinel
                ' date only when the column is null.
                Dim currentValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And Not currentValue.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim tmpValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not tmpValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmpValue.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Mirrors CreatedOnHasValue for the ModifiedOn column.
                Dim currentValue As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not currentValue.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property


#Region "Inserting a record"
        ''' <summary>
        ''' Creates and saves a new row from the arguments. Values pass through the typed setters,
        ''' so FK_Escola and both dates are stored as values and never as null; PK_Versao is left
        ''' for the database to assign.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varVersao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New D_Versao()

            item.FK_Escola = varFK_Escola

            item.Versao = varVersao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' Outside a web request the user name comes from the thread's principal; inside one,
            ' from the request's user. Save receives that name as its user argument.
            If HttpContext.Current Is Nothing Then
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            Else
                item.Save(HttpContext.Current.User.Identity.Name)
            End If
        End Sub

#End Region

#Region "Updating a record"
        ''' <summary>
        ''' Overwrites every column of the row with key varPK_Versao, including CreatedOn and
        ''' CreatedBy, so callers must pass the stored values for any field they mean to keep.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Versao As Integer, ByVal varFK_Escola As Integer, ByVal varVersao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New D_Versao()

            item.PK_Versao = varPK_Versao

            item.FK_Escola = varFK_Escola

            item.Versao = varVersao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' The parameterless constructor marked the record new; clearing the flag makes Save
            ' update the existing row instead of inserting a new one.
            item.IsNew = False

            If System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            Else
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Index 0 depends on the Add order in GetTableSchema, as does each index below.
        ''' </summary>
        Public Shared ReadOnly Property PK_VersaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        Public Shared ReadOnly Property VersaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

#End Region
#Region "Columns Struct"
        ''' <summary>
        ''' Column names as strings, used by the typed properties for GetColumnValue and
        ''' SetColumnValue; each must equal the ColumnName set in GetTableSchema exactly.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            Public Shared PK_Versao As String = "PK_Versao"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared Versao As String = "Versao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure

#End Region
    End Class
End Namespace
