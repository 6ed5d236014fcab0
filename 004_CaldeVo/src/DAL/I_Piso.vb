' Maps the dbo table I_Piso of the "Inventario" data provider onto a SubSonic active record, one
' instance per row. A shared table schema is built once, on first use, by GetTableSchema and
' registered with the provider. Every constructor, the Schema property and the typed column
' accessors go through it, so it must exist before any column value is read or written. Instance
' properties read and write columns by the names held in Columns, turning nullable dates and the
' building key into plain values with fixed placeholders. Shared Insert and Update build a
' throwaway instance and save it under the current user's name.
Option Strict On
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL


    ''' <summary>
    ''' Table: I_Piso
    ''' Primary Key: PK_Piso
    ''' </summary>
    <Serializable()> _
    Public Class I_Piso
        Inherits ActiveRecord(Of I_Piso)
#Region ".ctors and Default Settings"
   
        ''' <summary>
        ''' Builds a blank record: schema first, then the class defaults, then marked new so a later
        ''' Save inserts it rather than updating.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' When useDatabaseDefaults is False no defaults are applied at all, unlike the
        ''' parameterless constructor; when True the defaults forced from the database schema are
        ''' used instead of SetDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so the parameterless and the loading constructors share the same default
        ''' step.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Defaults are set before LoadByKey, so every column the loaded row supplies overwrites
        ''' them; the record is not marked new here.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by matching columnName to columnValue instead of by primary key; the column name
        ''' should be one of the Columns strings.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Can be called repeatedly: GetTableSchema returns at once after the schema is
        ''' initialized, so each constructor may call it freely.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub		
#End Region
		
#Region "Schema and Query Accessor"
	    ''' <summary>
	    ''' Builds the schema lazily the first time it is asked for, so shared callers such as
	    ''' CreateQuery and the typed column accessors work before any instance exists.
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
		''' Does its work only while IsSchemaInitialized is false. The order of the Columns.Add
		''' calls below fixes each column's index, which PK_PisoColumn through FK_EdificioColumn
		''' read by position (0 to 6); inserting or reordering a column here shifts those indexes.
		''' </summary>
		Private Shared Sub GetTableSchema() 
			If (Not IsSchemaInitialized) Then
				'Schema declaration
				Dim tbl As TableSchema.Table = New TableSchema.Table("I_Piso", TableType.Table, DataService.GetInstance("Inventario"))
				tbl.Columns = New TableSchema.TableColumnCollection()
				tbl.SchemaName = "dbo"
				'columns
				
				Dim colvarPKPiso As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				' Int32 identity key: AutoIncrement means the database assigns it on insert, so
				' callers leave it unset for new rows.
				colvarPKPiso.ColumnName = "PK_Piso"
				colvarPKPiso.DataType = DbType.Int32
				colvarPKPiso.MaxLength = 0
				colvarPKPiso.AutoIncrement = True
				colvarPKPiso.IsNullable = False
				colvarPKPiso.IsPrimaryKey = True
				colvarPKPiso.IsForeignKey = False
				colvarPKPiso.IsReadOnly = False
				tbl.Columns.Add(colvarPKPiso)
				
				Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarDescricao.ColumnName = "Descricao"
				colvarDescricao.DataType = DbType.AnsiString
				colvarDescricao.MaxLength = 500
				colvarDescricao.AutoIncrement = False
				colvarDescricao.IsNullable = True
				colvarDescricao.IsPrimaryKey = False
				colvarDescricao.IsForeignKey = False
				colvarDescricao.IsReadOnly = False
				tbl.Columns.Add(colvarDescricao)
				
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
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 50
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				tbl.Columns.Add(colvarCreatedBy)
				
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
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 50
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				tbl.Columns.Add(colvarModifiedBy)
				
				Dim colvarFKEdificio As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
				' Stored as a plain nullable Int32; the FK_Edificio property reads a null here as
				' 0.
				colvarFKEdificio.ColumnName = "FK_Edificio"
				colvarFKEdificio.DataType = DbType.Int32
				colvarFKEdificio.MaxLength = 0
				colvarFKEdificio.AutoIncrement = False
				colvarFKEdificio.IsNullable = True
				colvarFKEdificio.IsPrimaryKey = False
				colvarFKEdificio.IsForeignKey = False
				colvarFKEdificio.IsReadOnly = False
				tbl.Columns.Add(colvarFKEdificio)
				
				' Kept in the shared BaseSchema so every later call reuses this table instead of
				' rebuilding it.
				BaseSchema = tbl
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Piso",tbl)
			End If
		End Sub
		
		''' <summary>
		''' Each call returns a fresh Query over the shared schema, building the schema first if
		''' needed.
		''' </summary>
		Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
          
        <XmlAttribute("PK_Piso")> _
        Public Property PK_Piso() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Piso)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Piso, value)
            End Set
        End Property
          
        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn is reported as 1 January 1900, so callers cannot tell null from
                ' that date here and must use CreatedOnHasValue. Reading a null record and writing
                ' the value back stores 1900-01-01 instead of null.
                Dim result As DateTime
                Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not colValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = colValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
			    SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
      
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
			' True when the column holds a date and False when it is null, regardless of the 1900
			' placeholder the getter returns.
			Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
				' Setting False clears the column to null; setting True fills a null with
				' 1900-01-01; setting True on a column that already has a date leaves that date
				' untouched.
				Dim hasValue As Boolean = (Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing))
				If (Not value) Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				Elseif (value And Not hasValue) Then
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
                Dim result As DateTime
                ' Same null handling as CreatedOn: a null ModifiedOn reads as 1900-01-01.
                Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not colValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = colValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
			    SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
      
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
			Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
				' Same three cases as CreatedOnHasValue, applied to ModifiedOn.
				Dim hasValue As Boolean = (Not (GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing))
				If (Not value) Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				Elseif (value And Not hasValue) Then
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
          
        <XmlAttribute("FK_Edificio")> _
        Public Property FK_Edificio() As Integer
            Get
                Dim result As Integer
                ' A null building key reads as 0, so 0 means both "none" and a literal 0;
                ' FK_EdificioHasValue tells them apart.
                Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
                If Not colValue.HasValue Then
                    result = 0
                Else
                    result = colValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As Integer)
			    SetColumnValue(Columns.FK_Edificio, value)
            End Set
        End Property
      
        <XmlIgnore()> _
        Public Property FK_EdificioHasValue() As Boolean
            Get
			Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio) Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
				' False stores null; True on a null column stores 0; True on a column that already
				' has a value keeps it.
				Dim hasValue As Boolean = (Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio) Is Nothing))
				If (Not value) Then
					SetColumnValue(Columns.FK_Edificio, Nothing)
				Elseif (value And Not hasValue) Then
					SetColumnValue(Columns.FK_Edificio, 0)
				End If
            End Set
        End Property
        
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column names used by the schema and by GetColumnValue and SetColumnValue; each string
        ''' must match a ColumnName given in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            
            Dim x As Integer
            
            Public Shared PK_Piso As String = "PK_Piso"
            Public Shared Descricao As String = "Descricao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared FK_Edificio As String = "FK_Edificio"
            
       End Structure
#End Region
    
#Region "Shared Insert"
        ''' <summary>
        ''' Builds a new record, copies every argument into it and saves it, leaving the primary key
        ''' to the database. Because the date and key parameters are not nullable, this method never
        ''' leaves CreatedOn, ModifiedOn or FK_Edificio null; pass the 1900 date or 0 explicitly as
        ''' placeholders.
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Edificio As Integer)
            Dim item As New I_Piso()
            
            item.Descricao = varDescricao
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.FK_Edificio = varFK_Edificio
            
        ' Outside a web request there is no HttpContext, so the thread's principal supplies the
        ' user name passed to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
        End Sub
        
#End Region
    
#Region "Shared Update"
    	''' <summary>
    	''' Nothing is read from the database first: the row identified by varPK_Piso takes its
    	''' values only from the arguments, so every column must be supplied, including unchanged
    	''' ones.
    	''' </summary>
    	Public Shared Sub Update(ByVal varPK_Piso As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varFK_Edificio As Integer)
		    Dim item As New I_Piso()
		    
			    item.PK_Piso = varPK_Piso
				
			    item.Descricao = varDescricao
				
			    item.CreatedOn = varCreatedOn
				
			    item.CreatedBy = varCreatedBy
				
			    item.ModifiedOn = varModifiedOn
				
			    item.ModifiedBy = varModifiedBy
				
			    item.FK_Edificio = varFK_Edificio
				
		    ' Without this the instance stays marked new from the constructor, and Save would
		    ' insert a fresh row instead of updating the one with this key.
		    item.IsNew = false

        If System.Web.HttpContext.Current IsNot Nothing Then
             item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
	    End Sub
        
#End Region

#Region "Typed Columns"
        
        ''' <summary>
        ''' Index 0 matches the first column added in GetTableSchema; the accessors below follow the
        ''' same add order up to index 6.
        ''' </summary>
        Public Shared ReadOnly Property PK_PisoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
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
                Return Schema.Columns(5)
            End Get
        End Property
        
        
        
        Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
#End Region

End Class

End Namespace
