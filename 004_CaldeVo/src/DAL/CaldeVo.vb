' Maps tables of the "Inventario" data provider onto SubSonic ActiveRecord and ActiveList types.
' I_Fornecedor and I_Imagem each build their table schema once, expose each column as a typed
' property through GetColumnValue and SetColumnValue, and offer static Insert and Update helpers
' that save under the current user's name. Every constructor calls SetSQLProps first, so the
' schema exists before a row is loaded or a value set. The collection classes hold loaded rows and
' prune them in memory with Filter, which reads row properties by reflection against the list's
' Where conditions.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization


Namespace DAL

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Fornecedor table.
	''' </summary>
	<Serializable()> _
	Public Class I_Fornecedor
		Inherits ActiveRecord(Of I_Fornecedor)
#Region ".ctors and Default Settings"

		''' <summary>
		''' A new, unsaved row: defaults are applied after the schema exists, because SetDefaults
		''' needs the column list. MarkNew makes a later Save insert rather than update.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Unlike the parameterless constructor, this one never calls SetDefaults. Column defaults
		''' are applied only when useDatabaseDefaults is True, through ForceDefaults. Otherwise the
		''' columns start unset.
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
		''' Loads the row whose primary key (Pk_Fornecedor) equals keyID. Defaults are set first,
		''' and the loaded values then replace them.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by an arbitrary column. The columnName should be one of the strings in the Columns
		''' structure so it matches the schema built in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Shared and called from every constructor and from Schema, so building the schema does
		''' not depend on which entry point runs first.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"

		''' <summary>
		''' Builds the schema on demand when BaseSchema is still Nothing. Because of this, static
		''' helpers such as CreateQuery and the typed column accessors work before any instance has
		''' been constructed.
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
			' The IsSchemaInitialized guard makes the column list be built and registered once.
			' Later calls from each constructor then cost only this check.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As New TableSchema.Table("I_Fornecedor", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPk_Fornecedor As New TableSchema.TableColumn(schema)
				colvarPk_Fornecedor.ColumnName = "Pk_Fornecedor"
				colvarPk_Fornecedor.DataType = DbType.Int32
				' MaxLength 0 is used for the fixed-size types (Int32, DateTime); only the string
				' columns below carry a real length.
				colvarPk_Fornecedor.MaxLength = 0
				' AutoIncrement with IsPrimaryKey means the database supplies this value on
				' insert, which is why Insert never sets Pk_Fornecedor.
				colvarPk_Fornecedor.AutoIncrement = True
				colvarPk_Fornecedor.IsNullable = False
				colvarPk_Fornecedor.IsPrimaryKey = True
				colvarPk_Fornecedor.IsForeignKey = False
				colvarPk_Fornecedor.IsReadOnly = False
				schema.Columns.Add(colvarPk_Fornecedor)

				' Columns are added in a fixed order: key, Nome, NIF, CreatedOn, ModifiedOn,
				' CreatedBy, ModifiedBy. The typed column accessors below read them by that
				' position.
				Dim colvarNome As New TableSchema.TableColumn(schema)
				colvarNome.ColumnName = "Nome"
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 500
				colvarNome.AutoIncrement = False
				colvarNome.IsNullable = True
				colvarNome.IsPrimaryKey = False
				colvarNome.IsForeignKey = False
				colvarNome.IsReadOnly = False
				schema.Columns.Add(colvarNome)

				Dim colvarNIF As New TableSchema.TableColumn(schema)
				colvarNIF.ColumnName = "NIF"
				colvarNIF.DataType = DbType.AnsiString
				colvarNIF.MaxLength = 50
				colvarNIF.AutoIncrement = False
				colvarNIF.IsNullable = True
				colvarNIF.IsPrimaryKey = False
				colvarNIF.IsForeignKey = False
				colvarNIF.IsReadOnly = False
				schema.Columns.Add(colvarNIF)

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

				Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				' CreatedBy and ModifiedBy here are DbType.String (Unicode) of length 250. In
				' I_Imagem the same names are AnsiString of length 50.
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schema.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				' BaseSchema is assigned only after every column is added, so Schema never hands
				' out a half-built table.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Fornecedor", schema)
			End If
		End Sub

		''' <summary>
		''' Each call returns a fresh Query bound to this table's schema. Going through Schema
		''' builds the schema first if needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region "Props"

		<XmlAttribute("Pk_Fornecedor")> _
		Public Property Pk_Fornecedor() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Fornecedor)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_Fornecedor, value)
			End Set
		End Property

		<XmlAttribute("Nome")> _
		Public Property Nome() As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property

		<XmlAttribute("NIF")> _
		Public Property NIF() As String
			Get
				Return GetColumnValue(Of String)(Columns.NIF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIF, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' The column is read as a nullable DateTime. A database NULL comes back as a fixed
				' fallback value instead of raising, so callers cannot tell NULL from that value
				' without CreatedOnHasValue.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not currentValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return currentValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		''' <summary>
		''' XmlIgnore keeps this flag out of serialized output, where CreatedOn itself already
		''' appears as an attribute.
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
				' The current value is read before the branch so that setting True on a column
				' that already holds a date leaves that date untouched.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					' False always clears the column to NULL, whatever it held.
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' Same NULL handling as CreatedOn: a NULL ModifiedOn reads back as the fixed
				' fallback date.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not currentValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return currentValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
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
				' The setter mirrors CreatedOnHasValue: False sets NULL, and True fills an empty
				' column with the fallback date but keeps an existing one.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

#Region "ForeignKey Properties"

#End Region

#Region "Methods"

#End Region

#Region "Saving Methods"

		''' <summary>
		''' Builds a new row from the arguments and saves it, so the database assigns Pk_Fornecedor.
		''' The row object is not returned, so the caller gets no handle to the new key from here.
		''' </summary>
		Public Shared Sub Insert(ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)

			Dim item As New I_Fornecedor()

			item.Nome = varNome
			item.NIF = varNIF
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy

			' Inside a web request the user name comes from the HTTP context; outside one, such as
			' in a service or test, it falls back to the thread's current principal.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Writes an existing row without loading it first. Every column is set from the arguments,
		''' so any column passed with a stale value overwrites what is stored.
		''' </summary>
		Public Shared Sub Update(ByVal varPk_Fornecedor As Integer, ByVal varNome As String, ByVal varNIF As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			Dim item As New I_Fornecedor()

			item.Pk_Fornecedor = varPk_Fornecedor
			item.Nome = varNome
			item.NIF = varNIF
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy

			' The constructor marked the object as new; clearing IsNew makes Save issue an update
			' keyed on varPk_Fornecedor instead of inserting a second row.
			item.IsNew = False

			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

#End Region

#Region "Typed Columns"

		''' <summary>
		''' Positional lookup: index 0 is the first column added in GetTableSchema. Reordering those
		''' Add calls would silently make these accessors return the wrong columns.
		''' </summary>
		Public Shared ReadOnly Property Pk_FornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
			Get
				' Index 2 is NIF because it is the third column added, after the key and Nome.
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
				' Index 6, the seventh and last column added, ModifiedBy.
				Return Schema.Columns(6)
			End Get
		End Property

#End Region

#Region "Table Struct"
		''' <summary>
		''' Holds the column names as shared strings. The property accessors pass them to
		''' GetColumnValue and SetColumnValue, so each must equal the ColumnName set in
		''' GetTableSchema.
		''' </summary>
		Public Structure Columns

			Dim x As Integer

			Public Shared Pk_Fornecedor As String = "Pk_Fornecedor"
			Public Shared Nome As String = "Nome"
			Public Shared NIF As String = "NIF"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
#End Region


	End Class

	''' <summary>
	''' Strongly-typed collection for the I_Imagem class.
	''' </summary>
	<Serializable()> _
	Public Class I_ImagemCollection
		Inherits ActiveList(Of I_Imagem, I_ImagemCollection)
		''' <summary>
		''' The empty constructor is kept public, and ActiveList creates instances of the collection
		''' through it.
		''' </summary>
		Public Sub New()
		End Sub


		''' <summary>
		''' Removes, in place, every item that fails any Where condition on the list and returns the
		''' same collection instance, not a filtered copy.
		''' </summary>
		Public Function Filter() As I_ImagemCollection
			' Walking from the last index down means removing item i leaves the indices still to
			' be visited (0 to i-1) unchanged. Example: rows whose CreatedBy is "a","b","a" under
			' one Equals "a" condition: index 2 stays, index 1 is removed, index 0 stays, leaving
			' two rows.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Imagem = Me(i)
				For Each condition As [Where] In Me.wheres
					Dim shouldRemove As Boolean = False
					' The property is looked up by the condition's column name through reflection,
					' which matches names case-sensitively, so the Where column must be spelled
					' exactly as the property.
					Dim prop = item.[GetType]().GetProperty(condition.ColumnName)
					If prop.CanRead Then
						' The value is read through the property, so a DateTime column that is
						' NULL is compared as the getter's fallback date, not as Nothing.
						Dim itemValue = prop.GetValue(item, Nothing)

						' Only Equals is handled; any other comparison leaves shouldRemove False, so
						' that condition never removes anything.
						Select Case condition.Comparison
							Case Comparison.Equals
								If Not (Object.Equals(itemValue, condition.ParameterValue)) Then
									' shouldRemove is set when the value differs, so True here means
									' the item fails the condition and is dropped.
									shouldRemove = True
								End If
								Exit Select
						End Select
					End If
					If shouldRemove Then
						' Me.Remove removes by item rather than by index i, and the reverse walk
						' still holds because only item i is taken out.
						Me.Remove(item)
						' Once the item is removed, the remaining conditions are not checked
						' against it.
						Exit For
					End If
				Next
			Next

			Return Me
		End Function
	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Imagem table.
	''' </summary>
	<Serializable()> _
	Public Class I_Imagem
		Inherits ActiveRecord(Of I_Imagem)
#Region ".ctors and Default Settings"

		''' <summary>
		''' Same construction order as I_Fornecedor: schema first, then defaults, then MarkNew so
		''' Save inserts.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' Defaults are applied only through ForceDefaults when useDatabaseDefaults is True;
		''' otherwise columns start unset.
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
		''' Loads the row whose PK_Imagem equals keyID, after defaults have been set.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads by any column. The name should come from the Columns structure to match the
		''' schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName, columnValue)
		End Sub

		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"

		''' <summary>
		''' Builds the schema lazily, so static members such as CreateQuery and the typed columns
		''' work before any instance exists.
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
			' The guard builds and registers the schema only once per type.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As New TableSchema.Table("I_Imagem", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				Dim colvarPK_Imagem As New TableSchema.TableColumn(schema)
				colvarPK_Imagem.ColumnName = "PK_Imagem"
				colvarPK_Imagem.DataType = DbType.Int32
				colvarPK_Imagem.MaxLength = 0
				colvarPK_Imagem.AutoIncrement = True
				colvarPK_Imagem.IsNullable = False
				colvarPK_Imagem.IsPrimaryKey = True
				colvarPK_Imagem.IsForeignKey = False
				colvarPK_Imagem.IsReadOnly = False
				schema.Columns.Add(colvarPK_Imagem)

				Dim colvarImagem As New TableSchema.TableColumn(schema)
				colvarImagem.ColumnName = "Imagem"
				colvarImagem.DataType = DbType.Binary
				' 2147483647 is Integer.MaxValue, the largest length this field can hold.
				colvarImagem.MaxLength = 2147483647
				colvarImagem.AutoIncrement = False
				colvarImagem.IsNullable = True
				colvarImagem.IsPrimaryKey = False
				colvarImagem.IsForeignKey = False
				colvarImagem.IsReadOnly = False
				schema.Columns.Add(colvarImagem)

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
				colvarCreatedBy.MaxLength = 50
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
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				' BaseSchema is assigned only after all six columns are added.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Imagem", schema)
			End If
		End Sub

		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region "Props"

		<XmlAttribute("PK_Imagem")> _
		Public Property PK_Imagem() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_Imagem)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_Imagem, value)
			End Set
		End Property

		<XmlAttribute("Imagem")> _
		Public Property Imagem() As Byte()
			Get
				' Returns the byte array held for the column. A NULL image comes back as Nothing,
				' with no fallback as the date properties have.
				Return GetColumnValue(Of Byte())(Columns.Imagem)
			End Get
			Set(ByVal value As Byte())
				SetColumnValue(Columns.Imagem, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A NULL CreatedOn reads back as the fixed fallback date; use CreatedOnHasValue to
				' tell the two apart.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not currentValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return currentValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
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
				' False always clears the column; True writes the fallback date only when the
				' column is currently empty.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
				' Same fallback as CreatedOn for a NULL ModifiedOn.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not currentValue.HasValue Then
					Return New DateTime(1900, 1, 1)
				Else
					Return currentValue.Value
				End If
			End Get
			Set(ByVal value As DateTime)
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
				' The current value is read first, so True keeps an existing ModifiedOn and only
				' fills an empty one.
				Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not currentValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Methods"

#End Region

#Region "Saving Methods"

		''' <summary>
		''' Overloads marks this as a shadowing overload of a base member with the same name. The
		''' parameter order (CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) follows this table's
		''' column order, not I_Fornecedor's.
		''' </summary>
		Public Overloads Shared Sub Insert(ByVal varImagem As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)

			Dim item As New I_Imagem()

			item.Imagem = varImagem
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy

			' The saving user name comes from the HTTP context in a web request, else from the
			' thread's current principal.
			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' Overwrites every column of the row with key varPK_Imagem from the arguments, without
		''' loading the stored row first.
		''' </summary>
		Public Overloads Shared Sub Update(ByVal varPK_Imagem As Integer, ByVal varImagem As Byte(), ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
			Dim item As New I_Imagem()

			item.PK_Imagem = varPK_Imagem
			item.Imagem = varImagem
			item.CreatedOn = varCreatedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedOn = varModifiedOn
			item.ModifiedBy = varModifiedBy

			' Clearing IsNew, which the constructor set, makes Save update the existing row
			' instead of inserting.
			item.IsNew = False

			If HttpContext.Current IsNot Nothing Then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

#End Region

#Region "Typed Columns"

		Public Shared ReadOnly Property PK_ImagemColumn() As TableSchema.TableColumn
			Get
				' Index 0 is the first column added, PK_Imagem. All these indices follow the Add
				' order in GetTableSchema.
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property ImagemColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				' Index 2 is CreatedOn here, whereas in I_Fornecedor index 2 is NIF, because the
				' two tables add columns in different orders.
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
				' Index 5 is the last of the six columns, ModifiedBy.
				Return Schema.Columns(5)
			End Get
		End Property

#End Region

#Region "Table Struct"
		''' <summary>
		''' Column name strings used by the property accessors; each must equal the ColumnName given
		''' in GetTableSchema.
		''' </summary>
		Public Structure Columns

			Dim x As Integer

			Public Shared PK_Imagem As String = "PK_Imagem"
			Public Shared Imagem As String = "Imagem"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
#End Region


	End Class

	''' <summary>
	''' Strongly-typed collection for the I_IntervencoesInventario class.
	''' </summary>
	<Serializable()> _
	Public Class I_IntervencoesInventarioCollection
		Inherits ActiveList(Of I_IntervencoesInventario, I_IntervencoesInventarioCollection)
		Public Sub New()
		End Sub


		''' <summary>
		''' Prunes this list in place against its Where conditions and returns the same instance.
		''' </summary>
		Public Function Filter() As I_IntervencoesInventarioCollection
			' The reverse walk keeps unvisited indices stable when an item is removed.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_IntervencoesInventario = Me(i)
				For Each condition As [Where] In Me.wheres
					Dim shouldRemove As Boolean = False
					' The property is found by reflection from the condition's column name, which
					' must match a property name exactly.
					Dim prop = item.[GetType]().GetProperty(condition.ColumnName)
					If prop.CanRead Then
						Dim itemValue = prop.GetValue(item, Nothing)

						' A condition with any comparison other than Equals leaves shouldRemove
						' False and removes nothing. For example, a greater-than condition keeps
						' every item.
						Select Case condition.Comparison
							Case Comparison.Equals
								' Object.Equals compares the value read from the property with the
								' condition's parameter. A difference marks the item for removal,
								' so only matching items survive.
								If Not (Object.Equals(itemValue, condition.ParameterValue)) Then
									shouldRemove = True
								End If
								Exit Select
						End Select
					End If
					If shouldRemove Then
						' Removal is by item, and Exit For skips the remaining conditions for the
						' item just removed.
						Me.Remove(item)
						Exit For
					End If
				Next
			Next

			' The caller receives this same collection, now holding only the rows that met every
			' Equals condition.
			Return Me
		End Function
	End Class


End Namespace
