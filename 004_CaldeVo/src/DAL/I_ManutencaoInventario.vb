' Maps one database table of nine columns to an ActiveRecord object and a matching list type: an
' auto-increment integer key, two nullable integer links, and three date/user audit pairs. The
' table schema is built lazily, only once, by GetTableSchema; it is stored in BaseSchema and
' registered with the "Inventario" provider, so constructors, Schema and CreateQuery all share it.
' Properties read and write values through GetColumnValue/SetColumnValue, keyed by the names in
' the Columns structure. Nullable columns are exposed as plain values with fallbacks, plus
' companion HasValue flags. The shared Insert and Update methods fill a fresh record and save it
' under the current user's name.
Imports System
Imports System.Data
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_ManutencaoInventario class.
	''' </summary>
	Partial Public Class I_ManutencaoInventarioCollection
		Inherits ActiveList(Of I_ManutencaoInventario, I_ManutencaoInventarioCollection)

	End Class

	''' <summary>
	''' This is an ActiveRecord class which wraps the I_ManutencaoInventario table.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_ManutencaoInventario
		Inherits ActiveRecord(Of I_ManutencaoInventario)
#Region ".ctors and Default Settings"

		''' <summary>
		''' Builds a blank record to be inserted. The schema is set up first, then the defaults are
		''' applied, and MarkNew makes a later Save issue an insert rather than an update.
		''' </summary>
		Public Sub New()
            SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub

		''' <summary>
		''' With True, the defaults come from ForceDefaults rather than SetDefaults. With False, no
		''' defaults are applied at all, unlike the parameterless constructor. Either way the record
		''' is marked new.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		''' <summary>
		''' Wrapper kept so that every constructor applies defaults the same way before any load.
		''' </summary>
		Private Sub InitSetDefaults()
		SetDefaults()
		End Sub

		''' <summary>
		''' Loads an existing row by its primary key value. SetSQLProps runs first so the table
		''' schema exists before LoadByKey needs it. Defaults are set before loading, so loaded
		''' column values override them.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
            SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' Loads the row whose named column equals columnValue. The column name should be one of
		''' the Columns structure strings.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub

		''' <summary>
		''' Safe to call repeatedly: GetTableSchema does nothing once IsSchemaInitialized is true,
		''' so every constructor can call this cheaply.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub

#End Region

#Region "Schema and Query Accessor"

		''' <summary>
		''' Gives access to the schema without constructing a record. The first access triggers
		''' schema construction if BaseSchema is still empty.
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
		''' Builds the column metadata once per type. The order of the schema.Columns.Add calls
		''' fixes the indexes used by the typed column properties further down (key = 0 through
		''' DeletedBy = 8).
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_ManutencaoInventario", TableType.Table, DataService.GetInstance("Inventario"))
                ' The column collection must exist before any column is added to it below.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
				'columns

				Dim colvarPK_ManutencaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Primary key: AutoIncrement means the database assigns the value on insert, so
				' Insert never sets it and Update must supply it.
				colvarPK_ManutencaoInventario.ColumnName = "PK_ManutencaoInventario"
				colvarPK_ManutencaoInventario.DataType = DbType.Int32
				colvarPK_ManutencaoInventario.MaxLength = 0
				colvarPK_ManutencaoInventario.AutoIncrement = True
				colvarPK_ManutencaoInventario.IsNullable = False
				colvarPK_ManutencaoInventario.IsPrimaryKey = True
				colvarPK_ManutencaoInventario.IsForeignKey = False
				colvarPK_ManutencaoInventario.IsReadOnly = False
				schema.Columns.Add(colvarPK_ManutencaoInventario)

				' Nullable link column. IsForeignKey is False, so the schema records no relation
				' for it and no referential rule is known here.
				Dim colvarFk_PlanoManutencao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFk_PlanoManutencao.ColumnName = "Fk_PlanoManutencao"
				colvarFk_PlanoManutencao.DataType = DbType.Int32
				colvarFk_PlanoManutencao.MaxLength = 0
				colvarFk_PlanoManutencao.AutoIncrement = False
				colvarFk_PlanoManutencao.IsNullable = True
				colvarFk_PlanoManutencao.IsPrimaryKey = False
				colvarFk_PlanoManutencao.IsForeignKey = False
				colvarFk_PlanoManutencao.IsReadOnly = False
				schema.Columns.Add(colvarFk_PlanoManutencao)

				Dim colvarFk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFk_Inventario.ColumnName = "Fk_Inventario"
				colvarFk_Inventario.DataType = DbType.Int32
				colvarFk_Inventario.MaxLength = 0
				colvarFk_Inventario.AutoIncrement = False
				colvarFk_Inventario.IsNullable = True
				colvarFk_Inventario.IsPrimaryKey = False
				colvarFk_Inventario.IsForeignKey = False
				colvarFk_Inventario.IsReadOnly = False
				schema.Columns.Add(colvarFk_Inventario)

				' First of three audit pairs. Each pair has a nullable DateTime and a nullable
				' AnsiString of up to 250 characters.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				schema.Columns.Add(colvarCreatedOn)

				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schema.Columns.Add(colvarCreatedBy)

				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				schema.Columns.Add(colvarModifiedOn)

				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schema.Columns.Add(colvarModifiedBy)

				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = False
				colvarDeletedOn.IsNullable = True
				colvarDeletedOn.IsPrimaryKey = False
				colvarDeletedOn.IsForeignKey = False
				colvarDeletedOn.IsReadOnly = False
				schema.Columns.Add(colvarDeletedOn)

				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = False
				colvarDeletedBy.IsNullable = True
				colvarDeletedBy.IsPrimaryKey = False
				colvarDeletedBy.IsForeignKey = False
				colvarDeletedBy.IsReadOnly = False
				schema.Columns.Add(colvarDeletedBy)

				' BaseSchema is assigned before the provider registration. Once assigned, Schema
				' returns it and the initialization guard stops any rebuild.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_ManutencaoInventario",schema)
			End If
		End Sub

		''' <summary>
		''' Starts a query over this table; reading Schema ensures the metadata exists first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function


#End Region

#Region "Props"

        ''' <summary>
        ''' The key is read as a plain Integer with no null fallback, since the column is not
        ''' nullable.
        ''' </summary>
        <XmlAttribute("PK_ManutencaoInventario")> _
        Public Property PK_ManutencaoInventario() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ManutencaoInventario)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ManutencaoInventario, value)
            End Set
        End Property

        <XmlAttribute("Fk_PlanoManutencao")> _
        Public Property Fk_PlanoManutencao() As Integer
            Get
                ' A NULL column reads as 0, so 0 cannot tell "no link" from a stored zero; use
                ' Fk_PlanoManutencaoHasValue to tell them apart.
                Return If(GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_PlanoManutencao), 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_PlanoManutencao, value)
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML so that only the value attribute is serialized, not this flag.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_PlanoManutencaoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_PlanoManutencao) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Setting False stores NULL. Setting True sets 0 only when the column is currently
                ' NULL, so an existing value is kept: NULL then True gives 0, while 7 then True
                ' stays 7.
                Dim currentValue As Nullable(Of Int32) = GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_PlanoManutencao)
                If value = False Then
                    SetColumnValue(Columns.Fk_PlanoManutencao, Nothing)
                ElseIf value = True And Not currentValue.HasValue Then
                    SetColumnValue(Columns.Fk_PlanoManutencao, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Fk_Inventario")> _
        Public Property Fk_Inventario() As Integer
            Get
                ' Same NULL-to-0 fallback as the other link column; check Fk_InventarioHasValue
                ' when 0 could be a real value.
                Return If(GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_Inventario), 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_Inventario, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Fk_InventarioHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_Inventario) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' False clears the column to NULL; True only fills a NULL column with 0 and never
                ' overwrites a set value.
                Dim currentValue As Nullable(Of Int32) = GetColumnValue(Of Nullable(Of Int32))(Columns.Fk_Inventario)
                If value = False Then
                    SetColumnValue(Columns.Fk_Inventario, Nothing)
                ElseIf value = True And Not currentValue.HasValue Then
                    SetColumnValue(Columns.Fk_Inventario, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A NULL date reads as 1900-01-01. That date serves as the "no value" sentinel for
                ' all three date columns here.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' True on a NULL column stores 1900-01-01, which then reads back the same as NULL
                ' through CreatedOn but makes CreatedOnHasValue true.
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value = True And Not currentValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' String columns have no fallback: a NULL column returns Nothing directly, so they
                ' need no HasValue companion.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' NULL reads as 1900-01-01, like CreatedOn.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' False writes NULL; True only replaces NULL with 1900-01-01, keeping any real
                ' date.
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value = True And Not currentValue.HasValue Then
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

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                ' NULL reads as 1900-01-01, like CreatedOn.
                Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Same rule as the other date flags: True fills only a NULL column with the
                ' 1900-01-01 sentinel.
                Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value = True And Not currentValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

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


        ''' <summary>
        ''' Parameters are non-nullable, so this method writes a value to every column and can never
        ''' leave a link or date NULL; the key is left for the database to generate.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_PlanoManutencao As Integer, _
                                 ByVal varFk_Inventario As Integer, _
                                 ByVal varCreatedOn As DateTime, _
                                 ByVal varCreatedBy As String, _
                                 ByVal varModifiedOn As DateTime, _
                                 ByVal varModifiedBy As String, _
                                 ByVal varDeletedOn As DateTime, _
                                 ByVal varDeletedBy As String)
            ' The parameterless constructor marks the item new, so Save inserts a row.
            Dim item As New I_ManutencaoInventario()
            item.Fk_PlanoManutencao = varFk_PlanoManutencao
            item.Fk_Inventario = varFk_Inventario
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Outside a web request there is no HttpContext, so the thread principal's name is
            ' passed to Save instead.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row identified by varPK_ManutencaoInventario, without
        ''' loading it first; columns not meant to change must still be passed with their current
        ''' values.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ManutencaoInventario As Integer, _
                                 ByVal varFk_PlanoManutencao As Integer, _
                                 ByVal varFk_Inventario As Integer, _
                                 ByVal varCreatedOn As DateTime, _
                                 ByVal varCreatedBy As String, _
                                 ByVal varModifiedOn As DateTime, _
                                 ByVal varModifiedBy As String, _
                                 ByVal varDeletedOn As DateTime, _
                                 ByVal varDeletedBy As String)
            Dim item As New I_ManutencaoInventario()
            item.PK_ManutencaoInventario = varPK_ManutencaoInventario
            item.Fk_PlanoManutencao = varFk_PlanoManutencao
            item.Fk_Inventario = varFk_Inventario
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clearing IsNew makes Save update the existing row matched by the key instead of
            ' inserting a new one.
            item.IsNew = False

            ' The user name comes from the same source as in Insert: the request user in a web
            ' context, otherwise the thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#Region "Typed Columns"

		''' <summary>
		''' Columns are looked up by position, so these indexes must follow the order of the Add
		''' calls in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property PK_ManutencaoInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_PlanoManutencaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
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

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property


#End Region

#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings used as keys by every property accessor. The instance
		''' field exists because a Visual Basic structure must declare at least one non-shared
		''' member variable or event.
		''' </summary>
		Public Structure Columns
            Public x As Integer
            Public Shared PK_ManutencaoInventario As String = "PK_ManutencaoInventario"
            Public Shared Fk_PlanoManutencao As String = "Fk_PlanoManutencao"
            Public Shared Fk_Inventario As String = "Fk_Inventario"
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
