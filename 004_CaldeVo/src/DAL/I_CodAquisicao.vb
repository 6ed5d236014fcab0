' Wraps rows of the I_CodAquisicao table, held by the "Inventario" data provider, as SubSonic
' active-record objects with one typed property per column. Every constructor first builds the
' shared table schema once, then either sets defaults and marks the object new, or loads an
' existing row by key or by a column value. Properties read and write through GetColumnValue and
' SetColumnValue, keyed by the names in the nested Columns structure. The typed column accessors
' index the same schema by position, so the order in which columns are added must match them. The
' shared Insert and Update helpers build an object from plain arguments and save it under the
' current web or thread user's name.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Xml.Serialization

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_CodAquisicao table.
	''' </summary>
	<Serializable()> _
	Public Class I_CodAquisicao
        Inherits ActiveRecord(Of I_CodAquisicao)
        #Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema must exist before SetDefaults and MarkNew run, since both work against the
		''' table columns; after MarkNew a save is treated as an insert.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults False, neither SetDefaults nor ForceDefaults runs, so columns
		''' start unset; with True, the database-side defaults are forced instead of the in-code
		''' ones.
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
		''' Defaults are applied before LoadByKey, so values read from the row overwrite them.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row where columnName equals columnValue through LoadByParam, after the same
		''' schema and default setup as the key constructor.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared because Schema and every constructor need the table definition before any
		''' instance state exists.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		

        ''' <summary>
        ''' Returns a TableSchema.Table object based on the I_CodAquisicao table.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the schema lazily when it is read before any instance exists, for example
                ' from CreateQuery or a typed column accessor.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property


        Private Shared Sub GetTableSchema()
            ' The IsSchemaInitialized guard makes the build run once per type; later calls reuse
            ' BaseSchema.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tbl As TableSchema.Table = New TableSchema.Table("I_CodAquisicao", TableType.Table, DataService.GetInstance("Inventario"))
                ' The order in which columns are added here, 0 to 6, is the index order the typed
                ' column properties rely on.
                tbl.Columns = New TableSchema.TableColumnCollection
                tbl.SchemaName = "dbo"
                'columns

                Dim colvarPk_CodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarPk_CodAquisicao.ColumnName = "Pk_CodAquisicao"
                colvarPk_CodAquisicao.DataType = DbType.Int32
                colvarPk_CodAquisicao.MaxLength = 0
                ' AutoIncrement together with IsPrimaryKey means the database assigns the key on
                ' insert, so a new record does not need to set it.
                colvarPk_CodAquisicao.AutoIncrement = True
                colvarPk_CodAquisicao.IsNullable = False
                colvarPk_CodAquisicao.IsPrimaryKey = True
                colvarPk_CodAquisicao.IsForeignKey = False
                colvarPk_CodAquisicao.IsReadOnly = False
                tbl.Columns.Add(colvarPk_CodAquisicao)

                Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarCodigo.ColumnName = "Codigo"
                ' Codigo is declared non-Unicode with a 50-character maximum; Designacao below
                ' allows 200.
                colvarCodigo.DataType = DbType.AnsiString
                colvarCodigo.MaxLength = 50
                colvarCodigo.AutoIncrement = False
                ' Every column except the key is nullable, so a record can be saved with only some
                ' values set.
                colvarCodigo.IsNullable = True
                colvarCodigo.IsPrimaryKey = False
                colvarCodigo.IsForeignKey = False
                colvarCodigo.IsReadOnly = False
                tbl.Columns.Add(colvarCodigo)

                Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarDesignacao.ColumnName = "Designacao"
                colvarDesignacao.DataType = DbType.AnsiString
                colvarDesignacao.MaxLength = 200
                colvarDesignacao.AutoIncrement = False
                colvarDesignacao.IsNullable = True
                colvarDesignacao.IsPrimaryKey = False
                colvarDesignacao.IsForeignKey = False
                colvarDesignacao.IsReadOnly = False
                tbl.Columns.Add(colvarDesignacao)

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

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarCreatedBy.ColumnName = "CreatedBy"
                ' CreatedBy and ModifiedBy are Unicode strings of up to 250 characters, unlike the
                ' AnsiString Codigo and Designacao.
                colvarCreatedBy.DataType = DbType.String
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tbl.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tbl.Columns.Add(colvarModifiedBy)

                ' BaseSchema is set before the table is registered with the provider, so the
                ' Schema property and the init guard both see the finished table.
                BaseSchema = tbl
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_CodAquisicao", tbl)
            End If
        End Sub
		
        ''' <summary>
        ''' Returns a query over this table; reading Schema here builds the schema if it is not yet
        ''' built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
        #End Region
		
		#Region "Props"
		
        ''' <summary>
        ''' The XmlAttribute names equal the column names, so XML serialization writes each column
        ''' as an attribute of the record.
        ''' </summary>
        <XmlAttribute("Pk_CodAquisicao")> _
        Public Property Pk_CodAquisicao() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.Pk_CodAquisicao)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Pk_CodAquisicao, value)
            End Set
        End Property
		
		<XmlAttribute("Codigo")> _
        Public Property Codigo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Codigo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Codigo, value)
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
		
		<XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1 January 1900 rather than Nothing, because the
                ' property type is a non-nullable DateTime; use CreatedOnHasValue to tell a stored
                ' date from null.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If

            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of XML, since it only reports whether CreatedOn is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to null. True fills in 1 January 1900 only when the
                ' column is null, so an existing date is left untouched.
                Dim CurrentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    ' Inside this Else, value is already True, so the test reduces to whether the
                    ' column is currently null.
                    If value And (Not CurrentValue.HasValue) Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property
		
		<XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' A null ModifiedOn reads as 1 January 1900, the same placeholder as CreatedOn.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If

            End Get
            Set(ByVal value As DateTime)
                ' Setting any DateTime, including 1 January 1900, stores a real value, so
                ' ModifiedOnHasValue then reads True.
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Same rules as the CreatedOnHasValue setter: False nulls the column, and True
                ' only fills a null column with 1 January 1900.
                Dim CurrentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And (Not CurrentValue.HasValue) Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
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
		
		#Region "ObjectDataSource support"
		
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            ' The constructor marks the item new, so Save performs an insert and the
            ' auto-increment key comes from the database.
            Dim item As I_CodAquisicao = New I_CodAquisicao()
            item.Codigo = varCodigo
            item.Designacao = varDesignacao
            ' These parameters are non-nullable DateTime, so Insert always writes a date to
            ' CreatedOn and ModifiedOn and never null.
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedBy = varModifiedBy
            ' Save receives the name of the web request's user when an HttpContext exists;
            ' otherwise it receives the thread principal's name.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_CodAquisicao As Integer, ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
            ' No row is loaded first: every column is overwritten from the arguments, so callers
            ' must pass all values, including the audit columns, or the stored ones are replaced.
            Dim item As I_CodAquisicao = New I_CodAquisicao()
            item.Pk_CodAquisicao = varPk_CodAquisicao
            item.Codigo = varCodigo
            item.Designacao = varDesignacao
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedBy = varModifiedBy
            ' Without this line, the MarkNew call in the default constructor would make Save
            ' insert a new row instead of updating the one identified by varPk_CodAquisicao.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
        Public Shared ReadOnly Property Pk_CodAquisicaoColumn() As TableSchema.TableColumn
            Get
                ' Indexes by position into the columns added in GetTableSchema, from 0 for
                ' Pk_CodAquisicao to 6 for ModifiedBy; reordering those adds would change what
                ' each accessor returns.
                Return Schema.Columns(0)
            End Get
        End Property
		
        Public Shared ReadOnly Property CodigoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
		
        Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
		
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
		
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
		
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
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
		''' The shared strings are the keys the properties pass to GetColumnValue and
		''' SetColumnValue; each must equal the ColumnName given in GetTableSchema.
		''' </summary>
		Public Structure Columns
		
		 Public x As Integer
		 Shared Pk_CodAquisicao As String = "Pk_CodAquisicao"
		 Shared Codigo As String = "Codigo"
		 Shared Designacao As String = "Designacao"
		 Shared CreatedOn As String = "CreatedOn"
		 Shared ModifiedOn As String = "ModifiedOn"
		 Shared CreatedBy As String = "CreatedBy"
		 Shared ModifiedBy As String = "ModifiedBy"
		
	End Structure
		
		#End Region
	End Class
End Namespace
