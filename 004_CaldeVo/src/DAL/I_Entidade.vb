' Maps rows of the dbo.I_Entidade table in the "Inventario" data service onto a SubSonic
' ActiveRecord object with one typed property per column. The table schema is built once, lazily,
' by GetTableSchema and kept in the shared BaseSchema, and every constructor and the Schema
' property go through SetSQLProps so the schema exists before any column is touched. Properties
' read and write the base class's column values by the names in the Columns structure. The shared
' Insert and Update helpers fill a throwaway instance and save it under the current web or thread
' user name. The *Column accessors pick schema columns by position, so they depend on the order in
' which GetTableSchema adds them.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
    #Region "I_Entidade table"

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_Entidade table.
    ''' </summary>
    <Serializable()> _
    Public Class I_Entidade
        Inherits ActiveRecord(Of I_Entidade)

        #Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved record: schema first, then the schema's default values, then MarkNew
        ''' so a later Save inserts rather than updates.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. When
        ''' useDatabaseDefaults is False every column stays unset, and when True ForceDefaults
        ''' applies the database defaults instead. Either way the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wrapper that lets each constructor apply the schema defaults after SetSQLProps has
        ''' ensured the schema exists.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row whose primary key (PK_Entidade) equals keyID. MarkNew is not
        ''' called, so whether Save inserts or updates is left to LoadByKey.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column, e.g. New I_Entidade(Columns.Abreviatura, "X"); columnName
        ''' should be one of the names in the Columns structure.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor and the Schema getter call this, but GetTableSchema does real work
        ''' only on the first call.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        #End Region

        #Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazy accessor: if nothing has filled BaseSchema yet, building it here means static
        ''' callers such as CreateQuery or the *Column properties work before any instance has been
        ''' created.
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
        ''' Builds the column metadata in a fixed order (PK_Entidade at index 0 through Abreviatura
        ''' at index 8). Reordering, inserting or removing an Add call shifts the indexes the
        ''' *Column accessors rely on.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim newSchema As TableSchema.Table = New TableSchema.Table("I_Entidade", TableType.Table, DataService.GetInstance("Inventario"))
                newSchema.Columns = New TableSchema.TableColumnCollection()
                newSchema.SchemaName = "dbo"
                'columns

                Dim colvarPK_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarPK_Entidade.ColumnName = "PK_Entidade"
                colvarPK_Entidade.DataType = DbType.Int32
                colvarPK_Entidade.MaxLength = 0
                ' Auto-increment primary key: the database assigns it, which is why Insert never
                ' sets PK_Entidade.
                colvarPK_Entidade.AutoIncrement = True
                colvarPK_Entidade.IsNullable = False
                colvarPK_Entidade.IsPrimaryKey = True
                colvarPK_Entidade.IsForeignKey = False
                colvarPK_Entidade.IsReadOnly = False

                newSchema.Columns.Add(colvarPK_Entidade)

                Dim colvarNomeEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarNomeEntidade.ColumnName = "NomeEntidade"
                colvarNomeEntidade.DataType = DbType.AnsiString
                ' MaxLength values are character limits for the AnsiString columns: 500 here, 250
                ' for the *By columns and 15 for Abreviatura.
                colvarNomeEntidade.MaxLength = 500
                colvarNomeEntidade.AutoIncrement = False
                colvarNomeEntidade.IsNullable = True
                colvarNomeEntidade.IsPrimaryKey = False
                colvarNomeEntidade.IsForeignKey = False
                colvarNomeEntidade.IsReadOnly = False

                newSchema.Columns.Add(colvarNomeEntidade)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                newSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                newSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                newSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                newSchema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                newSchema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                newSchema.Columns.Add(colvarDeletedBy)

                Dim colvarAbreviatura As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
                colvarAbreviatura.ColumnName = "Abreviatura"
                colvarAbreviatura.DataType = DbType.AnsiString
                colvarAbreviatura.MaxLength = 15
                colvarAbreviatura.AutoIncrement = False
                colvarAbreviatura.IsNullable = True
                colvarAbreviatura.IsPrimaryKey = False
                colvarAbreviatura.IsForeignKey = False
                colvarAbreviatura.IsReadOnly = False

                newSchema.Columns.Add(colvarAbreviatura)

                ' Assigning BaseSchema before registration means the Schema getter returns this
                ' object from now on.
                BaseSchema = newSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_Entidade", newSchema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a query already bound to this table's schema, building the schema first if
        ''' needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

        #End Region

        #Region "Props"

        ''' <summary>
        ''' Each property is stored under the same name in the base class's column values, and the
        ''' XmlAttribute names match, so the XML form uses database column names.
        ''' </summary>
        <XmlAttribute("PK_Entidade")> _
        Public Property PK_Entidade As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Entidade)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Entidade, value)
            End Set
        End Property

        <XmlAttribute("NomeEntidade")> _
        Public Property NomeEntidade As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeEntidade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeEntidade, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                ' A null CreatedOn comes back as 1900-01-01 rather than Nothing, so callers cannot
                ' tell a null from that actual date. Check CreatedOnHasValue to distinguish them.
                Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not varCreatedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varCreatedOn.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Reports and controls whether CreatedOn is null; XmlIgnore keeps it out of serialization
        ''' because it derives from CreatedOn.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If varCreatedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' False stores Nothing, making the column null again.
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    ' True only writes a value when the column is null, and then it writes the
                    ' 1900-01-01 sentinel; an existing date is left alone. For example, null
                    ' followed by True gives 1900-01-01, which CreatedOn then returns.
                    If value And Not varCreatedOn.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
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
                ' Same pattern as CreatedOn: null reads back as 1900-01-01.
                Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not varModifiedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varModifiedOn.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If varModifiedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not varModifiedOn.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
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
                ' Same pattern as CreatedOn: null reads back as 1900-01-01.
                Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not varDeletedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varDeletedOn.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rules as CreatedOnHasValue, applied to DeletedOn; False is the only way to make
        ''' DeletedOn null again after it has been set.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If varDeletedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And Not varDeletedOn.HasValue Then
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

        <XmlAttribute("Abreviatura")> _
        Public Property Abreviatura As String
            Get
                Return GetColumnValue(Of String)(Columns.Abreviatura)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Abreviatura, value)
            End Set
        End Property

        #End Region

        #Region "Insert and Update"
        ''' <summary>
        ''' Inserts a record, can be used with the Object Query Builder
        ''' </summary>
        Public Shared Sub Insert(varNomeEntidade As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varAbreviatura As String)
            ' The parameterless constructor marks the item new, so Save inserts it. The three date
            ' parameters are non-nullable DateTime, so every row inserted here gets non-null
            ' CreatedOn, ModifiedOn and DeletedOn.
            Dim item As New I_Entidade()
            item.NomeEntidade = varNomeEntidade
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            item.Abreviatura = varAbreviatura

            ' Inside a web request the web user's name is passed to Save; otherwise the thread
            ' principal's name is used.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Query Builder
        ''' </summary>
        Public Shared Sub Update(varPK_Entidade As Integer, varNomeEntidade As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varAbreviatura As String)
            ' Builds the item from scratch instead of loading it. Every column is overwritten with
            ' the given arguments, and none of the date columns can be set to null through this
            ' method.
            Dim item As New I_Entidade()
            item.PK_Entidade = varPK_Entidade
            item.NomeEntidade = varNomeEntidade
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            item.Abreviatura = varAbreviatura
            ' The constructor marked the item new; clearing IsNew makes Save issue an update keyed
            ' on varPK_Entidade rather than an insert.
            item.IsNew = False

            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        #End Region

        #Region "Shared Query Methods"

        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the PK_Entidade column.
        ''' </summary>
        Public Shared ReadOnly Property PK_EntidadeColumn() As TableSchema.TableColumn
            Get
                ' Index 0 holds PK_Entidade only because GetTableSchema adds it first; each
                ' accessor below follows the same order.
                Return Schema.Columns(0)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the NomeEntidade column.
        ''' </summary>
        Public Shared ReadOnly Property NomeEntidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the CreatedOn column.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the CreatedBy column.
        ''' </summary>
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the ModifiedOn column.
        ''' </summary>
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the ModifiedBy column.
        ''' </summary>
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the DeletedOn column.
        ''' </summary>
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the DeletedBy column.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        ''' <summary>
        ''' Returns a TableSchema.TableColumn object that represents the Abreviatura column.
        ''' </summary>
        Public Shared ReadOnly Property AbreviaturaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        #End Region

        #Region "Columns Struct"
        ''' <summary>
        ''' Column names as strings, used by every property accessor, for LoadByParam and for
        ''' building queries. They must match the ColumnName values set in GetTableSchema.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A VB Structure must declare at least one instance member; shared fields do not
            ''' count, so this otherwise unused field lets the structure compile.
            ''' </summary>
            Dim Placeholder As Integer

            Public Shared PK_Entidade As String = "PK_Entidade"
            Public Shared NomeEntidade As String = "NomeEntidade"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            Public Shared Abreviatura As String = "Abreviatura"
        End Structure
        #End Region
    End Class
    #End Region
End Namespace
