' Maps one row of the dbo.I_Ocorrencia table on the Inventario data service to an object through
' the SubSonic ActiveRecord base. A shared schema is built once, from column definitions added in
' a fixed order, and registered with the provider. Every constructor, the Schema property and the
' typed column accessors reach that schema through SetSQLProps. Instance properties read and write
' values by the names in the Columns structure, turning database nulls into fixed fallback values,
' while companion HasValue properties expose and control the null state. Shared Insert and Update
' build a fresh record from arguments and save it under the current user's name.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Xml.Serialization


Namespace DAL
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_Ocorrencia table.
	''' </summary>
    <Serializable()> _
	Public Class I_Ocorrencia
        Inherits ActiveRecord(Of I_Ocorrencia)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Builds a new unsaved record. The schema must exist before defaults are applied, and
		''' MarkNew makes a later Save insert a row rather than update one.
		''' </summary>
		Public Sub New()
		  SetSQLProps
		  InitSetDefaults
		  MarkNew
		End Sub
		
		''' <summary>
		''' Applies the base class defaults; shared by the parameterless, key and column-value
		''' constructors, but not by the Boolean one.
		''' </summary>
		Private Sub InitSetDefaults()
		SetDefaults
		End Sub
		
		''' <summary>
		''' When useDatabaseDefaults is False no defaults of any kind are applied, unlike the
		''' parameterless constructor, which always calls SetDefaults; when True, ForceDefaults is
		''' used instead of SetDefaults.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			SetSQLProps
			If useDatabaseDefaults Then
				ForceDefaults
			End If
			MarkNew
		End Sub
		
		''' <summary>
		''' Loads an existing row by its primary key value. Defaults are set first, then LoadByKey
		''' fills the record from the row.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps
			InitSetDefaults
			LoadByKey(keyID)
		End Sub
		
		 ''' <summary>
		 ''' Loads the record matching one column's value, for example Columns.FK_Inventario with
		 ''' the value 5.
		 ''' </summary>
		 Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps
			InitSetDefaults
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Makes sure the shared schema is built before any instance or query uses it;
		''' GetTableSchema returns at once after the first build.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
	    Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Builds the schema lazily on first access, so shared callers such as CreateQuery
                ' and the typed column properties work even before any instance has been
                ' constructed.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
		
		Private Shared Sub GetTableSchema()           
			' The guard makes the schema build run once for the type; later calls, including the
			' one in every constructor, do nothing.
			If Not IsSchemaInitialized Then			
				'Schema declaration
				Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_Ocorrencia", TableType.Table, DataService.GetInstance("Inventario"))
				' The order in which columns are added below fixes the indexes used by the typed
				' column properties, so inserting or reordering a column shifts every later index.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_Ocorrencia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				' Identity primary key: the database assigns the value on insert, so new records
				' need not set it, and Insert takes no key argument.
				colvarPK_Ocorrencia.ColumnName = "PK_Ocorrencia"
				colvarPK_Ocorrencia.DataType = DbType.Int32
				colvarPK_Ocorrencia.MaxLength = 0
				colvarPK_Ocorrencia.AutoIncrement = true
				colvarPK_Ocorrencia.IsNullable = false
				colvarPK_Ocorrencia.IsPrimaryKey = true
				colvarPK_Ocorrencia.IsForeignKey = false
				colvarPK_Ocorrencia.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarPK_Ocorrencia)
				
				' Every column after the key is nullable; the matching properties hide nulls
				' behind fallback values and report the real state through their HasValue
				' companions.
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = false
				colvarData.IsNullable = true
				colvarData.IsPrimaryKey = false
				colvarData.IsForeignKey = false
				colvarData.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarData)
				
				Dim colvarFK_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFK_Inventario.ColumnName = "FK_Inventario"
				colvarFK_Inventario.DataType = DbType.Int32
				colvarFK_Inventario.MaxLength = 0
				colvarFK_Inventario.AutoIncrement = false
				colvarFK_Inventario.IsNullable = true
				colvarFK_Inventario.IsPrimaryKey = false
				colvarFK_Inventario.IsForeignKey = false
				colvarFK_Inventario.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarFK_Inventario)
				
				Dim colvarFk_Estado As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarFk_Estado.ColumnName = "Fk_Estado"
				colvarFk_Estado.DataType = DbType.Int32
				colvarFk_Estado.MaxLength = 0
				colvarFk_Estado.AutoIncrement = false
				colvarFk_Estado.IsNullable = true
				colvarFk_Estado.IsPrimaryKey = false
				colvarFk_Estado.IsForeignKey = false
				colvarFk_Estado.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarFk_Estado)
				
				Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDescricao.ColumnName = "Descricao"
				' Non-Unicode text of at most 255 characters; the three audit name columns below
				' allow 250.
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 255
				colvarDescricao.AutoIncrement = false
				colvarDescricao.IsNullable = true
				colvarDescricao.IsPrimaryKey = false
				colvarDescricao.IsForeignKey = false
				colvarDescricao.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarDescricao)
				
				Dim colvarCreatedByIdUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedByIdUtilizador.ColumnName = "CreatedByIdUtilizador"
				colvarCreatedByIdUtilizador.DataType = DbType.Int32
				colvarCreatedByIdUtilizador.MaxLength = 0
				colvarCreatedByIdUtilizador.AutoIncrement = false
				colvarCreatedByIdUtilizador.IsNullable = true
				colvarCreatedByIdUtilizador.IsPrimaryKey = false
				colvarCreatedByIdUtilizador.IsForeignKey = false
				colvarCreatedByIdUtilizador.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarCreatedByIdUtilizador)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarCreatedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarModifiedOn)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarModifiedBy)
				
				Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedOn.ColumnName = "DeletedOn"
				colvarDeletedOn.DataType = DbType.DateTime
				colvarDeletedOn.MaxLength = 0
				colvarDeletedOn.AutoIncrement = false
				colvarDeletedOn.IsNullable = true
				colvarDeletedOn.IsPrimaryKey = false
				colvarDeletedOn.IsForeignKey = false
				colvarDeletedOn.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarDeletedOn)
				
				Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
				colvarDeletedBy.ColumnName = "DeletedBy"
				colvarDeletedBy.DataType = DbType.AnsiString
				colvarDeletedBy.MaxLength = 250
				colvarDeletedBy.AutoIncrement = false
				colvarDeletedBy.IsNullable = true
				colvarDeletedBy.IsPrimaryKey = false
				colvarDeletedBy.IsForeignKey = false
				colvarDeletedBy.IsReadOnly = false
				
					schemaTable.Columns.Add(colvarDeletedBy)
				
				' BaseSchema is what the Schema property checks, and the provider registration
				' lets later queries against this table name find its definition.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Ocorrencia",schemaTable)
			End If
		End Sub
		
		''' <summary>
		''' Returns a query bound to this table's schema, building the schema first if it is not yet
		''' initialized.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
          
        <XmlAttribute("PK_Ocorrencia")> _
        Public Property PK_Ocorrencia() As Integer
            Get
                ' No null handling here, since the key column is declared not nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_Ocorrencia)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_Ocorrencia, value)
            End Set
        End Property
	      
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                Dim ret As DateTime
                ' A null Data column reads as 1 January 1900, so this getter alone cannot tell
                ' null from that date; DataHasValue gives the real state.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If Not tmp.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As DateTime)
                ' Assigning a DateTime always stores a non-null value; clearing the column to null
                ' is done through DataHasValue = False.
                SetColumnValue(Columns.Data, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property DataHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.Data).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' Setting False stores null. Setting True stores 1 January 1900 only when the
                ' column is null and leaves an existing value untouched. Example: on a null
                ' column, True makes Data read 1 January 1900 and DataHasValue True; then False
                ' makes Data still read 1 January 1900, but DataHasValue False.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If Not value Then
                    SetColumnValue(Columns.Data, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
	      
        <XmlAttribute("FK_Inventario")> _
        Public Property FK_Inventario() As Integer
            Get
                Dim ret As Integer
                ' A null FK_Inventario reads as 0, which looks the same as a stored 0;
                ' FK_InventarioHasValue tells them apart.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario)
                If Not tmp.HasValue Then
                    ret = 0
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Inventario, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property FK_InventarioHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' Same rule as DataHasValue, with 0 as the fill-in value: False clears to null,
                ' True on a null column stores 0, and True on an existing value changes nothing.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Inventario)
                If Not value Then
                    SetColumnValue(Columns.FK_Inventario, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.FK_Inventario, 0)
                End If
            End Set
        End Property
	      
        <XmlAttribute("Fk_Estado")> _
        Public Property Fk_Estado() As Integer
            Get
                Dim ret As Integer
                ' A null Fk_Estado reads as 0, which looks the same as a stored 0;
                ' Fk_EstadoHasValue tells them apart.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Estado)
                If Not tmp.HasValue Then
                    ret = 0
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_Estado, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property Fk_EstadoHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Estado).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' False clears to null, True on a null column stores 0, and True on an existing
                ' value changes nothing.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Estado)
                If Not value Then
                    SetColumnValue(Columns.Fk_Estado, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.Fk_Estado, 0)
                End If
            End Set
        End Property
	      
        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                ' No fallback value is applied to string columns; the value comes back exactly as
                ' GetColumnValue returns it.
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property
	      
        <XmlAttribute("CreatedByIdUtilizador")> _
        Public Property CreatedByIdUtilizador() As Integer
            Get
                Dim ret As Integer
                ' A null creator id reads as 0, which looks the same as a stored 0;
                ' CreatedByIdUtilizadorHasValue tells them apart.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CreatedByIdUtilizador)
                If Not tmp.HasValue Then
                    ret = 0
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.CreatedByIdUtilizador, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property CreatedByIdUtilizadorHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of Integer))(Columns.CreatedByIdUtilizador).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' False clears to null, True on a null column stores 0, and True on an existing
                ' value changes nothing.
                Dim tmp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CreatedByIdUtilizador)
                If Not value Then
                    SetColumnValue(Columns.CreatedByIdUtilizador, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.CreatedByIdUtilizador, 0)
                End If
            End Set
        End Property
	      
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim ret As DateTime
                ' A null CreatedOn reads as 1 January 1900; CreatedOnHasValue tells a real null
                ' from that date.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not tmp.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' False clears to null, True on a null column stores 1 January 1900, and True on
                ' an existing date changes nothing.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
	      
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' Read and written as given, with no fallback for null.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
	      
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim ret As DateTime
                ' A null ModifiedOn reads as 1 January 1900; ModifiedOnHasValue tells a real null
                ' from that date.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not tmp.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' False clears to null, True on a null column stores 1 January 1900, and True on
                ' an existing date changes nothing.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
	      
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                ' Read and written as given, with no fallback for null.
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
	      
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim ret As DateTime
                ' A null DeletedOn reads as 1 January 1900; DeletedOnHasValue tells a real null
                ' from that date.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not tmp.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = tmp.Value
                End If
                Return ret
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
		
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Dim ret As Boolean
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                    ret = True
                Else
                    ret = False
                End If
                Return ret
            End Get
            Set(value As Boolean)
                ' False clears to null, True on a null column stores 1 January 1900, and True on
                ' an existing date changes nothing.
                Dim tmp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not tmp.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
	      
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                ' Read and written as given, with no fallback for null.
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property
	   
		#End Region
			
		#Region "ForeignKey Properties"
		
		#End Region
		
		
		#Region "Utility Methods"
		
		''' <summary>
		''' Creates and saves a new row from the arguments. Every date and integer column receives a
		''' non-null value, since DateTime and Integer parameters cannot carry null; a row with null
		''' dates or ids has to be built on an instance through its HasValue properties instead.
		''' </summary>
		Public Shared Sub Insert(varData As DateTime,varFK_Inventario As Integer,varFk_Estado As Integer,varDescricao As String,varCreatedByIdUtilizador As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			Dim item As New I_Ocorrencia()
			
			item.Data = varData
			
			item.FK_Inventario = varFK_Inventario
			
			item.Fk_Estado = varFk_Estado
			
			item.Descricao = varDescricao
			
			item.CreatedByIdUtilizador = varCreatedByIdUtilizador
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			item.DeletedOn = varDeletedOn
			
			item.DeletedBy = varDeletedBy
			
		' The name passed to Save comes from the active web request when there is one, otherwise
		' from the thread's current principal, so the method can run inside or outside a web
		' request.
		If ( System.Web.HttpContext.Current IsNot Nothing ) Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else 
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
		End Sub
		
		''' <summary>
		''' Overwrites the row with the given key without loading it first. Every column is set from
		''' the arguments, so a column that should keep its stored value must be passed that value.
		''' </summary>
		Public Shared Sub Update(varPK_Ocorrencia As Integer,varData As DateTime,varFK_Inventario As Integer,varFk_Estado As Integer,varDescricao As String,varCreatedByIdUtilizador As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
			Dim item As New I_Ocorrencia()
			
				item.PK_Ocorrencia = varPK_Ocorrencia
			
				item.Data = varData
			
				item.FK_Inventario = varFK_Inventario
			
				item.Fk_Estado = varFk_Estado
			
				item.Descricao = varDescricao
			
				item.CreatedByIdUtilizador = varCreatedByIdUtilizador
			
				item.CreatedOn = varCreatedOn
			
				item.CreatedBy = varCreatedBy
			
				item.ModifiedOn = varModifiedOn
			
				item.ModifiedBy = varModifiedBy
			
				item.DeletedOn = varDeletedOn
			
				item.DeletedBy = varDeletedBy
			
			' Marking the record as not new makes Save update the row keyed by PK_Ocorrencia
			' instead of inserting a new one.
			item.IsNew = false
			' Same user name rule as in Insert: the web request's user when present, otherwise the
			' thread principal's.
			If ( System.Web.HttpContext.Current IsNot Nothing ) Then
			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
			item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		''' <summary>
		''' Index 0 is the first column added in GetTableSchema; each property in this region reads
		''' Schema, so the schema is built on demand.
		''' </summary>
		Public Shared ReadOnly Property PK_OcorrenciaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_InventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_EstadoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByIdUtilizadorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				' Indexes 10 and 11 are the last two columns added, so any new column appended to
				' the schema takes index 12.
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		#End Region
        
		#Region "Columns Struct"
		''' <summary>
		''' Column name constants used by the instance properties as keys into the record's values;
		''' each equals the ColumnName given for the same column in GetTableSchema.
		''' </summary>
		Public Structure Columns
			
			Dim x As Integer
					
			 Shared PK_Ocorrencia As String = "PK_Ocorrencia"
            
			 Shared Data As String = "Data"
            
			 Shared FK_Inventario As String = "FK_Inventario"
            
			 Shared Fk_Estado As String = "Fk_Estado"
            
			 Shared Descricao As String = "Descricao"
            
			 Shared CreatedByIdUtilizador As String = "CreatedByIdUtilizador"
            
			 Shared CreatedOn As String = "CreatedOn"
            
			 Shared CreatedBy As String = "CreatedBy"
            
			 Shared ModifiedOn As String = "ModifiedOn"
            
			 Shared ModifiedBy As String = "ModifiedBy"
            
			 Shared DeletedOn As String = "DeletedOn"
            
			 Shared DeletedBy As String = "DeletedBy"
            
		End Structure
		
		#End Region
	End Class
End Namespace
