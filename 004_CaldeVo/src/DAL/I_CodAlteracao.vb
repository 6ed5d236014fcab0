' Gives the dbo table I_CodAlteracao of the "Inventario" provider two SubSonic types: a record
' class with the same seven-column layout as I_CodAbate, and a collection of those records. Every
' record constructor first builds and registers the shared schema through SetSQLProps, and the
' properties then read and write columns by the names in the Columns structure. The collection's
' Filter method goes back over records already loaded and removes, in place, those that fail the
' equality conditions held in its wheres list, using reflection to read the property each
' condition names. Insert and Update create a record from arguments and save it under the current
' web or thread user name.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports System.Xml.Serialization


Namespace DAL


	''' <summary>
	''' Strongly-typed collection for the I_CodAlteracao class.
	''' </summary>
	<Serializable()> _
	Public Class I_CodAlteracaoCollection
		Inherits ActiveList(Of I_CodAlteracao, I_CodAlteracaoCollection)
		''' <summary>
		''' The collection starts empty; records are added by the base list type.
		''' </summary>
		Public Sub New()
		End Sub


		''' <summary>
		''' Applies the pending Where conditions to the records already in memory rather than
		''' running a new database query.
		''' </summary>
		Public Function Filter() As I_CodAlteracaoCollection
			Dim coll As I_CodAlteracaoCollection = Me
			' Walks from the last index down to 0 so that removing the current record does not
			' shift the records still to be checked; with three records whose Codigo is "A", "B"
			' and "A" and one condition Codigo = "A", index 2 stays, index 1 is removed and index
			' 0 stays, leaving two.
			For i As Integer = coll.Count - 1 To 0 Step -1
				Dim obj As I_CodAlteracao = coll(i)
				' Conditions are combined with AND: a record is removed as soon as any one of them
				' fails.
				For Each whereItem As Where In wheres
					Dim toRemove As Boolean = False
					' The condition's ColumnName is used as a property name, so it must match a
					' public property of I_CodAlteracao such as those named in Columns.
					Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(whereItem.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(obj, Nothing)
						' Only equality conditions are evaluated; a condition with any other
						' comparison never causes a removal.
						Select Case whereItem.Comparison
							Case SubSonic.Comparison.Equals
								' Object.Equals compares the boxed values, so a condition value of
								' a different numeric type than the property, such as a Long
								' against the Integer key, does not count as equal.
								If Not Object.Equals(val, whereItem.ParameterValue) Then
									toRemove = True
								End If
						End Select
					End If
					If toRemove Then
						coll.Remove(obj)
						' Once a record is removed, its remaining conditions are skipped so it is
						' not removed twice.
						Exit For
					End If
				Next
			Next
			' Returns this same collection, now changed in place, so the call can be chained.
			Return coll
		End Function
	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_CodAlteracao table.
	''' </summary>
	<Serializable()> _
	Public Class I_CodAlteracao
		Inherits ActiveRecord(Of I_CodAlteracao)
#Region " .ctors and Default Settings "

		''' <summary>
		''' Loads the schema, applies SetDefaults, then marks the record new so its first Save
		''' inserts.
		''' </summary>
		Public Sub New()
			Me.SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' With True, ForceDefaults fills the columns; with False no defaults are applied, and in
		''' both cases the record is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			Me.SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Defaults are applied before the row with primary key keyID is loaded, so loaded values
		''' replace them.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads the row matching columnValue in columnName after defaults are set.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			Me.SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region " Schema and Query Accessor  "

		''' <summary>
		''' Builds the schema on first access if no constructor has run yet.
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
			' Runs the build only while the type's schema is not yet initialized.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_CodAlteracao", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns

				Dim colvarPk_CodAlteracao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarPk_CodAlteracao.ColumnName = "Pk_CodAlteracao"
				colvarPk_CodAlteracao.DataType = DbType.Int32
				colvarPk_CodAlteracao.MaxLength = 0
				' Generated by the database, so Insert leaves this key unset.
				colvarPk_CodAlteracao.AutoIncrement = True
				colvarPk_CodAlteracao.IsNullable = False
				colvarPk_CodAlteracao.IsPrimaryKey = True
				colvarPk_CodAlteracao.IsForeignKey = False
				colvarPk_CodAlteracao.IsReadOnly = False
				schemaTable.Columns.Add(colvarPk_CodAlteracao)

				Dim colvarCodigo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCodigo.ColumnName = "Codigo"
				colvarCodigo.DataType = DbType.AnsiString
				colvarCodigo.MaxLength = 50
				colvarCodigo.AutoIncrement = False
				colvarCodigo.IsNullable = True
				colvarCodigo.IsPrimaryKey = False
				colvarCodigo.IsForeignKey = False
				colvarCodigo.IsReadOnly = False
				schemaTable.Columns.Add(colvarCodigo)

				Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDesignacao.ColumnName = "Designacao"
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 200
				colvarDesignacao.AutoIncrement = False
				colvarDesignacao.IsNullable = True
				colvarDesignacao.IsPrimaryKey = False
				colvarDesignacao.IsForeignKey = False
				colvarDesignacao.IsReadOnly = False
				schemaTable.Columns.Add(colvarDesignacao)

				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				' Nullable date; the CreatedOn property maps a null here to 1 January 1900.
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

				' Once BaseSchema is set, Schema returns it directly instead of rebuilding.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_CodAlteracao",schemaTable)
			End If
		End Sub

#End Region

#Region " Query Accessor "

		''' <summary>
		''' Creates a query against this table using the shared schema.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function

#End Region

#Region " Columns "

		<XmlAttribute("Pk_CodAlteracao")> _
		Public Property Pk_CodAlteracao() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_CodAlteracao)
			End Get
			Set
				SetColumnValue(Columns.Pk_CodAlteracao, value)
			End Set
		End Property

		<XmlAttribute("Codigo")> _
		Public Property Codigo() As String
			Get
				Return GetColumnValue(Of String)(Columns.Codigo)
			End Get
			Set
				SetColumnValue(Columns.Codigo, value)
			End Set
		End Property

		<XmlAttribute("Designacao")> _
		Public Property Designacao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Designacao)
			End Get
			Set
				SetColumnValue(Columns.Designacao, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not dt.HasValue Then
					' A database null reads as 1 January 1900; CreatedOnHasValue tells this case
					' apart from a stored date.
					Return New DateTime(1900, 1, 1)
				Else
					Return dt.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		''' <summary>
		''' Kept out of XML serialization; only CreatedOn itself is written as an attribute.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And dt Is Nothing Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not dt.HasValue Then
					' Same sentinel as CreatedOn: a null column reads as 1 January 1900.
					Return New DateTime(1900, 1, 1)
				Else
					Return dt.Value
				End If
			End Get
			Set
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		''' <summary>
		''' False stores null in ModifiedOn; True fills only a null with 1 January 1900.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing)
			End Get
			Set(ByVal value As Boolean)
				Dim dt As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And dt Is Nothing Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property

#End Region

#Region " Inserts and Updates "

		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Insert(ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As Date, ByVal varModifiedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			Dim item As New I_CodAlteracao()

			item.Codigo = varCodigo
			item.Designacao = varDesignacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
			' Save receives the web user's name inside an HTTP request and the thread principal's
			' name otherwise.
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub

		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public Shared Sub Update(ByVal varPk_CodAlteracao As Integer, ByVal varCodigo As String, ByVal varDesignacao As String, ByVal varCreatedOn As Date, ByVal varModifiedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedBy As String)
			' No row is loaded first, so every column is written from the arguments, including
			' CreatedOn and CreatedBy.
			Dim item As New I_CodAlteracao()

			item.Pk_CodAlteracao = varPk_CodAlteracao
			item.Codigo = varCodigo
			item.Designacao = varDesignacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
			' Marks the record as existing so Save issues an update keyed by varPk_CodAlteracao
			' rather than an insert.
			item.IsNew = False
			If System.Web.HttpContext.Current IsNot Nothing Then
				item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub

#End Region

#Region " Typed Columns "

		''' <summary>
		''' Indexes 0 to 6 depend on the order of the Columns.Add calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property Pk_CodAlteracaoColumn() As TableSchema.TableColumn
			Get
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

#Region " Columns Struct "

		''' <summary>
		''' Name constants for the property accessors; each must equal a ColumnName set in the
		''' schema.
		''' </summary>
		Public Structure Columns

			''' <summary>
			''' Exists only because a Visual Basic structure must declare at least one instance
			''' member.
			''' </summary>
			Dim Reserved As Integer
			Public Shared Pk_CodAlteracao As String = "Pk_CodAlteracao"
			Public Shared Codigo As String = "Codigo"
			Public Shared Designacao As String = "Designacao"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"

		End Structure

#End Region

	End Class
End Namespace
