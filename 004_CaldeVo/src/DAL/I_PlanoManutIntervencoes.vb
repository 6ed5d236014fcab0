' Maps one row of the I_PlanoManutIntervencoes table in the "Inventario" data service onto an
' ActiveRecord object. GetTableSchema builds the column schema once, stores it in BaseSchema and
' registers it with the provider; every constructor, Schema and CreateQuery go through it before
' any column is touched. The properties read and write column values by the names in the Columns
' structure. Nullable date and integer columns read back as a fallback value (1 January 1900 or 0)
' and have a companion HasValue flag. The shared Insert and Update methods build a fresh object,
' assign every column and save it under the name of the current web user or thread principal.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DAL
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_PlanoManutIntervencoes table.
    ''' </summary>
    <Serializable()> _
    Public Class I_PlanoManutIntervencoes
        Inherits ActiveRecord(Of I_PlanoManutIntervencoes)
        
        #Region ".ctors and Default Settings"
        
        ''' <summary>
        ''' Creates an unsaved record with SetDefaults values. SetSQLProps must run first so the
        ''' schema exists before defaults or columns are touched. MarkNew makes a later Save insert
        ''' a row.
        ''' </summary>
        Public Sub New()
          SetSQLProps()
          InitSetDefaults()
          MarkNew()
        End Sub
        
        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults applies the defaults. When it is False,
        ''' no defaults are applied, because SetDefaults is not called on this path either. In both
        ''' cases the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
          SetSQLProps()
          If useDatabaseDefaults = True Then
            ForceDefaults()
          End If
          MarkNew()
        End Sub
        
        ''' <summary>
        ''' Runs the base class SetDefaults; the default, key and column constructors share this
        ''' step.
        ''' </summary>
        Private Sub InitSetDefaults()
          SetDefaults
        End Sub
        
        ''' <summary>
        ''' Loads an existing row by primary key value. Defaults are set first, so any column the
        ''' load fills replaces its default.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
          SetSQLProps()
          InitSetDefaults()
          LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads a row by matching an arbitrary column to a value; columnName should be one of the
        ''' names in the Columns structure.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
          SetSQLProps()
          InitSetDefaults()
          LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Every constructor calls this first, so the shared schema is built before the instance
        ''' uses it.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
          GetTableSchema()
        End Sub
        
        #End Region
        
        #Region "Schema and Query Accessor"
        
        ''' <summary>
        ''' Builds the schema on first access when BaseSchema is still Nothing, so shared callers
        ''' such as CreateQuery and the typed column properties work before any instance exists.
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
        ''' The IsSchemaInitialized guard means the columns are built and registered with the
        ''' provider only once per type. The order of the Columns.Add calls sets the indexes 0 to 10
        ''' that the typed column properties return. Inserting or reordering a column here shifts
        ''' those indexes.
        ''' </summary>
        Private Shared Sub GetTableSchema()
          If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_PlanoManutIntervencoes", TableType.Table, DataService.GetInstance("Inventario"))
            ' The table is bound to the "Inventario" data service and the dbo schema name.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            
            Dim colvarPK_PlanoManutIntervencoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            ' The primary key is an auto-increment, non-nullable Int32. Insert leaves it unset so
            ' the database assigns it, while Update sets it to pick the row to change.
            colvarPK_PlanoManutIntervencoes.ColumnName = "PK_PlanoManutIntervencoes"
            colvarPK_PlanoManutIntervencoes.DataType = DbType.Int32
            colvarPK_PlanoManutIntervencoes.MaxLength = 0
            colvarPK_PlanoManutIntervencoes.AutoIncrement = true
            colvarPK_PlanoManutIntervencoes.IsNullable = false
            colvarPK_PlanoManutIntervencoes.IsPrimaryKey = true
            colvarPK_PlanoManutIntervencoes.IsForeignKey = false
            colvarPK_PlanoManutIntervencoes.IsReadOnly = false
            schemaTable.Columns.Add(colvarPK_PlanoManutIntervencoes)
            
            ' Nullable DateTime. Its property reads null as 1 January 1900, and DataHasValue tells
            ' a real value from that fallback.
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
            
            ' AnsiString limited to 255 characters.
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
            schemaTable.Columns.Add(colvarDescricao)
            
            ' Nullable Int32 declared with IsForeignKey false, so the schema records no relation
            ' for it. A null value reads back as 0.
            Dim colvarFK_PlanoManutencao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFK_PlanoManutencao.ColumnName = "FK_PlanoManutencao"
            colvarFK_PlanoManutencao.DataType = DbType.Int32
            colvarFK_PlanoManutencao.MaxLength = 0
            colvarFK_PlanoManutencao.AutoIncrement = false
            colvarFK_PlanoManutencao.IsNullable = true
            colvarFK_PlanoManutencao.IsPrimaryKey = false
            colvarFK_PlanoManutencao.IsForeignKey = false
            colvarFK_PlanoManutencao.IsReadOnly = false
            schemaTable.Columns.Add(colvarFK_PlanoManutencao)
            
            ' AnsiString limited to 2000 characters.
            Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            colvarObservacoes.MaxLength = 2000
            colvarObservacoes.AutoIncrement = false
            colvarObservacoes.IsNullable = true
            colvarObservacoes.IsPrimaryKey = false
            colvarObservacoes.IsForeignKey = false
            colvarObservacoes.IsReadOnly = false
            schemaTable.Columns.Add(colvarObservacoes)
            
            ' The six audit columns are all nullable. The three date columns use the same 1900
            ' fallback as Data, and the three user-name columns are AnsiString limited to 250
            ' characters.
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
            
            ' BaseSchema is assigned before the provider registration, and IsSchemaInitialized is
            ' checked above. Registering the schema under the table name lets queries built later
            ' through the "Inventario" provider find these columns.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_PlanoManutIntervencoes",schemaTable)
          End If
        End Sub
        
        ''' <summary>
        ''' Returns a SubSonic Query over this table. Going through Schema makes sure the schema
        ''' exists before the query is built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
          Return New Query(Schema)
        End Function
        
        #End Region
        
        #Region "Props"
          
        <XmlAttribute("PK_PlanoManutIntervencoes")> _
        Public Property PK_PlanoManutIntervencoes() As Integer 
	        Get 
	          ' Reads the key as a plain Integer. On a new record it has no database value until
	          ' Save has run.
	          Return GetColumnValue(Of Integer)(Columns.PK_PlanoManutIntervencoes)
	        End Get 
	        Set(ByVal value As Integer) 	  
		        SetColumnValue(Columns.PK_PlanoManutIntervencoes, value)			  
	        End Set 
        End Property
          
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime 
	        Get 
	          ' A null column reads as 1 January 1900. For example, a row whose Data is NULL
	          ' returns 1900-01-01, which cannot be told apart from a stored 1900-01-01 without
	          ' DataHasValue.
	          Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.Data), New DateTime(1900, 1, 1))
	        End Get 
	        Set(ByVal value As DateTime) 	  
		        SetColumnValue(Columns.Data, value)			  
	        End Set 
        End Property  
        
        ''' <summary>
        ''' The getter is True only when the column is not null. Setting it to False writes null.
        ''' Setting it to True writes 1900-01-01 only when the column is currently null and keeps an
        ''' existing date. For example, if Data is 2010-05-03, setting True leaves it unchanged, and
        ''' setting False clears it.
        ''' </summary>
        <XmlIgnore()> _
          Public Property DataHasValue() As Boolean 
	          Get 
	            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) Is Nothing
	          End Get 
	          Set(ByVal value As Boolean) 
	            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
              If Not value Then 
	               SetColumnValue(Columns.Data, Nothing) 
	            Else 
	              If value And Not currentValue.HasValue Then 
	                SetColumnValue(Columns.Data, New DateTime(1900, 1, 1)) 
	              End If 
	            End If 
	          End Set 
          End Property
          
        <XmlAttribute("Descricao")> _
        Public Property Descricao() As string 
	        Get 
	          Return GetColumnValue(Of String)(Columns.Descricao)
	        End Get 
	        Set(ByVal value As String) 	  
		        SetColumnValue(Columns.Descricao, value)			  
	        End Set 
        End Property
          
        <XmlAttribute("FK_PlanoManutencao")> _
        Public Property FK_PlanoManutencao() As Integer 
	        Get 
	          ' A null FK_PlanoManutencao reads as 0, so 0 stands both for a stored zero and for
	          ' null. Use FK_PlanoManutencaoHasValue to tell them apart.
	          Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PlanoManutencao), 0)
	        End Get 
	        Set(ByVal value As Integer) 	  
		        SetColumnValue(Columns.FK_PlanoManutencao, value)			  
	        End Set 
        End Property  
        
        ''' <summary>
        ''' Same pattern as DataHasValue with 0 as the placeholder. False writes null, and True
        ''' writes 0 only if the column is null.
        ''' </summary>
        <XmlIgnore()> _
          Public Property FK_PlanoManutencaoHasValue() As Boolean 
	          Get 
	            Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PlanoManutencao) Is Nothing
	          End Get 
	          Set(ByVal value As Boolean) 
	            Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PlanoManutencao)
              If Not value Then 
	               SetColumnValue(Columns.FK_PlanoManutencao, Nothing) 
	            Else 
	              If value And Not currentValue.HasValue Then 
	                SetColumnValue(Columns.FK_PlanoManutencao, 0) 
	              End If 
	            End If 
	          End Set 
          End Property
          
        <XmlAttribute("Observacoes")> _
        Public Property Observacoes() As string 
	        Get 
	          Return GetColumnValue(Of String)(Columns.Observacoes)
	        End Get 
	        Set(ByVal value As String) 	  
		        SetColumnValue(Columns.Observacoes, value)			  
	        End Set 
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime 
	        Get 
	          ' A null CreatedOn reads as 1 January 1900, like Data.
	          Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn), New DateTime(1900, 1, 1))
	        End Get 
	        Set(ByVal value As DateTime) 	  
		        SetColumnValue(Columns.CreatedOn, value)			  
	        End Set 
        End Property  
        
        ''' <summary>
        ''' False clears CreatedOn to null. True fills in 1900-01-01 only when it is null.
        ''' </summary>
        <XmlIgnore()> _
          Public Property CreatedOnHasValue() As Boolean 
	          Get 
	            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
	          End Get 
	          Set(ByVal value As Boolean) 
	            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
              If Not value Then 
	               SetColumnValue(Columns.CreatedOn, Nothing) 
	            Else 
	              If value And Not currentValue.HasValue Then 
	                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1)) 
	              End If 
	            End If 
	          End Set 
          End Property
          
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As string 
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
	          ' A null ModifiedOn reads as 1 January 1900.
	          Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn), New DateTime(1900, 1, 1))
	        End Get 
	        Set(ByVal value As DateTime) 	  
		        SetColumnValue(Columns.ModifiedOn, value)			  
	        End Set 
        End Property  
        
        ''' <summary>
        ''' Same null and placeholder rules as CreatedOnHasValue, applied to ModifiedOn.
        ''' </summary>
        <XmlIgnore()> _
          Public Property ModifiedOnHasValue() As Boolean 
	          Get 
	            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
	          End Get 
	          Set(ByVal value As Boolean) 
	            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
              If Not value Then 
	               SetColumnValue(Columns.ModifiedOn, Nothing) 
	            Else 
	              If value And Not currentValue.HasValue Then 
	                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1)) 
	              End If 
	            End If 
	          End Set 
          End Property
          
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As string 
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
	          ' A null DeletedOn reads as 1 January 1900.
	          Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn), New DateTime(1900, 1, 1))
	        End Get 
	        Set(ByVal value As DateTime) 	  
		        SetColumnValue(Columns.DeletedOn, value)			  
	        End Set 
        End Property  
        
        ''' <summary>
        ''' Same null and placeholder rules as the other HasValue flags, applied to DeletedOn.
        ''' </summary>
        <XmlIgnore()> _
          Public Property DeletedOnHasValue() As Boolean 
	          Get 
	            Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
	          End Get 
	          Set(ByVal value As Boolean) 
	            Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
              If Not value Then 
	               SetColumnValue(Columns.DeletedOn, Nothing) 
	            Else 
	              If value And Not currentValue.HasValue Then 
	                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1)) 
	              End If 
	            End If 
	          End Set 
          End Property
          
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As string 
	        Get 
	          Return GetColumnValue(Of String)(Columns.DeletedBy)
	        End Get 
	        Set(ByVal value As String) 	  
		        SetColumnValue(Columns.DeletedBy, value)			  
	        End Set 
        End Property
          
        #End Region
        
        #Region "Methods"
        ''' <summary>
        ''' Creates and saves a new row. The default constructor marks the object new, so Save
        ''' inserts it, and the key is left for the database to generate. Because the date and
        ''' foreign key parameters are non-nullable, every nullable date and integer column receives
        ''' a value. To store null there, build an instance and use the HasValue setters instead.
        ''' </summary>
        Public Shared Sub Insert(ByVal varData As DateTime, ByVal varDescricao As String, ByVal varFK_PlanoManutencao As Integer, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
          Dim item As New I_PlanoManutIntervencoes()
        
          item.Data = varData
          item.Descricao = varDescricao
          item.FK_PlanoManutencao = varFK_PlanoManutencao
          item.Observacoes = varObservacoes
          item.CreatedOn = varCreatedOn
          item.CreatedBy = varCreatedBy
          item.ModifiedOn = varModifiedOn
          item.ModifiedBy = varModifiedBy
          item.DeletedOn = varDeletedOn
          item.DeletedBy = varDeletedBy
        
          ' Save records the acting user: the web request's user name when an HttpContext exists,
          ' otherwise the current thread principal's name.
          if system.web.HttpContext.current isnot nothing then 
		        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
          else
		        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
          End If
        End Sub
        
        ''' <summary>
        ''' Overwrites every column of the row whose key is varPK_PlanoManutIntervencoes with the
        ''' given values without loading it first. Any column not meant to change must therefore be
        ''' passed its current value.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PlanoManutIntervencoes As Integer, ByVal varData As DateTime, ByVal varDescricao As String, ByVal varFK_PlanoManutencao As Integer, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
          Dim item As New I_PlanoManutIntervencoes()
          
          item.PK_PlanoManutIntervencoes = varPK_PlanoManutIntervencoes
          
          item.Data = varData
          item.Descricao = varDescricao
          item.FK_PlanoManutencao = varFK_PlanoManutencao
          item.Observacoes = varObservacoes
          item.CreatedOn = varCreatedOn
          item.CreatedBy = varCreatedBy
          item.ModifiedOn = varModifiedOn
          item.ModifiedBy = varModifiedBy
          item.DeletedOn = varDeletedOn
          item.DeletedBy = varDeletedBy
          ' Clearing IsNew makes Save issue an update for the assigned key instead of an insert.
          item.IsNew = false
          if system.web.HttpContext.current isnot nothing then 
		        item.Save(System.Web.HttpContext.Current.User.Identity.Name)
          else
		        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
          End If
        End Sub
        
        #End Region
        
          
        #Region "Typed Columns"
        
        ''' <summary>
        ''' The typed column accessors return schema columns by position. Index 0 is the key and
        ''' index 10 is DeletedBy, matching the Add order in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_PlanoManutIntervencoesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_PlanoManutencaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        
        #End Region
        
        #Region "Columns Struct"
        ''' <summary>
        ''' The shared strings are the column names that the properties pass to GetColumnValue and
        ''' SetColumnValue, and they must match the ColumnName values set in GetTableSchema.
        ''' </summary>
        Public Structure Columns
             Dim x As Integer
            Public Shared PK_PlanoManutIntervencoes As String = "PK_PlanoManutIntervencoes"
            Public Shared Data As String = "Data"
            Public Shared Descricao As String = "Descricao"
            Public Shared FK_PlanoManutencao As String = "FK_PlanoManutencao"
            Public Shared Observacoes As String = "Observacoes"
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
