' Maps the dbo.I_Local table of the "Inventario" data provider onto a SubSonic ActiveRecord, so
' each instance stands for one row and its seven columns are read and written through typed
' properties. A shared table schema is built once and registered with the provider. That happens
' on the first construction or on the first read of Schema, and every constructor, the query
' factory and the positional column accessors depend on it. Nullable integer and date columns are
' exposed as plain values with a fallback, plus a companion HasValue flag. The shared Insert and
' Update helpers fill a fresh instance and save it under the current web or thread user name.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Local table.
	''' </summary>
	<Serializable()> _
	Public Class I_Local
		Inherits ActiveRecord(Of I_Local)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' The schema is set up first so the later steps have the column list. MarkNew flags the
		''' instance as a row not yet in the database, so Save inserts it.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With False, neither SetDefaults nor ForceDefaults runs, so no defaults are applied at
		''' all. With True, ForceDefaults takes the place of the SetDefaults step used by the
		''' parameterless constructor.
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
		''' Loads an existing row by its primary key, Pk_Local, after defaults have been set.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by matching one named column against a value, for example New
		''' I_Local(Columns.Designacao, "X"). The Columns structure holds the valid names.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
        ''' <summary>
        ''' Builds the shared schema on first access, so CreateQuery and the column accessors work
        ''' even before any instance has been constructed.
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
			' Every constructor calls through here, but only the first call builds the table
			' description. Later calls find the schema initialized and do nothing.
			If Not IsSchemaInitialized Then			
				'Schema declaration
				Dim schemaTable As New TableSchema.Table("I_Local", TableType.Table, DataService.GetInstance("Inventario"))
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPk_Local As New TableSchema.TableColumn(schemaTable)
				colvarPk_Local.ColumnName = "Pk_Local"
				colvarPk_Local.DataType = DbType.Int32
				colvarPk_Local.MaxLength = 0
				' The database generates this key, so Insert never sets it, while Update must
				' supply it to pick the row.
				colvarPk_Local.AutoIncrement = True
				colvarPk_Local.IsNullable = False
				colvarPk_Local.IsPrimaryKey = True
				colvarPk_Local.IsForeignKey = False
				colvarPk_Local.IsReadOnly = False
				schemaTable.Columns.Add(colvarPk_Local)
				
				Dim colvarDesignacao As New TableSchema.TableColumn(schemaTable)
				colvarDesignacao.ColumnName = "Designacao"
				' AnsiString is non-Unicode text, unlike CreatedBy and ModifiedBy, which use the
				' Unicode DbType.String.
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 250
				colvarDesignacao.AutoIncrement = False
				colvarDesignacao.IsNullable = True
				colvarDesignacao.IsPrimaryKey = False
				colvarDesignacao.IsForeignKey = False
				colvarDesignacao.IsReadOnly = False
				schemaTable.Columns.Add(colvarDesignacao)
				
				Dim colvarFk_Responsavel As New TableSchema.TableColumn(schemaTable)
				colvarFk_Responsavel.ColumnName = "Fk_Responsavel"
				colvarFk_Responsavel.DataType = DbType.Int32
				colvarFk_Responsavel.MaxLength = 0
				colvarFk_Responsavel.AutoIncrement = False
				colvarFk_Responsavel.IsNullable = True
				colvarFk_Responsavel.IsPrimaryKey = False
				colvarFk_Responsavel.IsForeignKey = False
				colvarFk_Responsavel.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_Responsavel)
				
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
				
				Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)
				
				' Assigning BaseSchema here makes Schema return this table from now on.
				' Registering it with the provider under the name I_Local lets queries built
				' against the provider find it.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Local",schemaTable)
			End If
		End Sub
		
		''' <summary>
        ''' Creates a new Query object. 
        ''' </summary>
        ''' <returns>Query.</returns>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
		
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("Pk_Local")> _
		Public Property Pk_Local() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Local)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_Local, value)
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
		
		<XmlAttribute("Fk_Responsavel")> _
		Public Property Fk_Responsavel() As Integer
			Get
				' A null database value reads as 0, so a 0 here is ambiguous. Check
				' Fk_ResponsavelHasValue to tell a null from a stored zero.
				Return If(GetColumnValue(Of Integer?)(Columns.Fk_Responsavel), 0)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Responsavel, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property Fk_ResponsavelHasValue() As Boolean
			Get
				If Not GetColumnValue(Of Integer?)(Columns.Fk_Responsavel) Is Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting False stores null. Setting True stores 0 only when the column is
				' currently null, so an existing value such as 7 stays 7.
				Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Responsavel)
				If Not value Then
					SetColumnValue(Columns.Fk_Responsavel,Nothing)
					Return
				End If
				If value And Not currentValue.HasValue Then
					SetColumnValue(Columns.Fk_Responsavel,0)
				End If
			End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				' A null value reads as 1 January 1900. CreatedOnHasValue writes the same date
				' when it is set to True on a null column, so the getter cannot tell that sentinel
				' apart from a real stored date.
				Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), New DateTime(1900,1,1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' Follows the same rule as Fk_ResponsavelHasValue, except that True on a null
				' column stores 1 January 1900 instead of 0.
				Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn,Nothing)
					Return
				End If
				If value And Not currentValue.HasValue Then
					SetColumnValue(Columns.CreatedOn,New DateTime(1900,1,1))
				End If
			End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				' A null value reads as 1 January 1900, the same fallback used by CreatedOn.
				Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), New DateTime(1900,1,1))
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				If Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
					Return True
				Else
					Return False
				End If
			End Get
			Set(ByVal value As Boolean)
				' False stores null, and True on a null column stores 1 January 1900. An existing
				' date is left unchanged.
				Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn,Nothing)
					Return
				End If
				If value And Not currentValue.HasValue Then
					SetColumnValue(Columns.ModifiedOn,New DateTime(1900,1,1))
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
		
		#Region "Columns Struct"
		Public Structure Columns
			''' <summary>
			''' A VB Structure must declare at least one instance member. This field satisfies that
			''' rule so the structure can otherwise hold only shared column-name strings.
			''' </summary>
			Dim x As Integer
			Public Shared Pk_Local As String = "Pk_Local"
			Public Shared Designacao As String = "Designacao"
			Public Shared Fk_Responsavel As String = "Fk_Responsavel"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedBy As String = "ModifiedBy"
			
		End Structure
		#End Region
		
		#Region "Shared Methods"
			
		''' <summary>
		''' Every column is assigned, so a row added here never has a null Fk_Responsavel or null
		''' dates; passing 0 stores 0 rather than null. The key comes from the database.
		''' </summary>
		Public Shared Sub Insert(ByVal varDesignacao As String,varFk_Responsavel As Integer,varCreatedOn As DateTime,varModifiedOn As DateTime,varCreatedBy As String,varModifiedBy As String)
			Dim item As New I_Local()
			
			item.Designacao = varDesignacao
			
			item.Fk_Responsavel = varFk_Responsavel
			
			item.CreatedOn = varCreatedOn
			
			item.ModifiedOn = varModifiedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedBy = varModifiedBy
			
		
			' Outside a web request HttpContext.Current is Nothing, so the name of the thread's
			' current principal is passed to Save instead.
			If HttpContext.Current IsNot Nothing
			    item.Save(HttpContext.Current.User.Identity.Name)
			Else
			    item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub
		
		Public Shared Sub Update(ByVal varPk_Local As Integer,varDesignacao As String,varFk_Responsavel As Integer,varCreatedOn As DateTime,varModifiedOn As DateTime,varCreatedBy As String,varModifiedBy As String)
			' A fresh instance is filled without first loading the row, so every column, including
			' CreatedOn and CreatedBy, is overwritten with the given arguments.
			Dim item As New I_Local()
			
				item.Pk_Local = varPk_Local
				
				item.Designacao = varDesignacao
				
				item.Fk_Responsavel = varFk_Responsavel
				
				item.CreatedOn = varCreatedOn
				
				item.ModifiedOn = varModifiedOn
				
				item.CreatedBy = varCreatedBy
				
				item.ModifiedBy = varModifiedBy
				
			' Clearing IsNew makes Save treat the object as the existing row whose key is
			' varPk_Local, rather than inserting a new row.
			item.IsNew = False
			
			If HttpContext.Current IsNot Nothing
			    item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If

		End Sub
	
		#End Region
	
		#Region "Columns"
		
		
		''' <summary>
		''' Each accessor reads a column by position from the schema built in GetTableSchema, so
		''' these indexes must match the order in which the columns were added there.
		''' </summary>
		Public Shared ReadOnly Property Pk_LocalColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ResponsavelColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return I_Local.Schema.Columns(6)
			End Get
		End Property
		
		#End Region	
			
	End Class
End Namespace
