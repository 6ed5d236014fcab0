Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web

Namespace DAL
'''<summary>
''' ActiveRecord class which wraps the I_ErrosConferenciasLog table.
'''</summary>
<Serializable()> _
Public Class I_ErrosConferenciasLog
    Inherits ActiveRecord(Of I_ErrosConferenciasLog)
#Region ".ctors and Default Settings"
	
    ''' <summary>
    ''' Default constructor for a new, unsaved row: class-level defaults are applied, then the row
    ''' is marked new so Save inserts it.
    ''' </summary>
    Public Sub New()
      ' SetSQLProps runs before InitSetDefaults, so the shared table schema is registered before
      ' any default value is set on this row.
      SetSQLProps
      ' The parameterless, key and column constructors all go through this wrapper. The Boolean
      ' constructor is the only one that skips it.
      InitSetDefaults
      ' MarkNew is called after the defaults, so the row is flagged as unsaved only once all its
      ' starting values are in place.
      MarkNew()
	End Sub
	
	''' <summary>
	''' With False, neither class nor database defaults are applied, so every column starts unset;
	''' the row is still marked new.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
      ' The schema is registered here too, before ForceDefaults or any later column access needs
      ' the column list.
      SetSQLProps
      ' Only the True path applies defaults, through ForceDefaults. Unlike the other three
      ' constructors, this one never calls InitSetDefaults.
      If useDatabaseDefaults Then
         ForceDefaults()
      End If
      ' MarkNew is reached on both branches, so the row is new whether or not defaults were
      ' forced.
      MarkNew()
	End Sub

    ''' <summary>
    ''' This is a thin wrapper around the base SetDefaults. Three constructors call it: the
    ''' parameterless one, the key one and the column one.
    ''' </summary>
    Private Sub InitSetDefaults()
        ' SetDefaults is a base-class member; this class adds no defaults of its own on top of it.
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. The schema must be registered before the load, so
    ''' SetSQLProps runs first.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps
        ' Defaults are applied before the load, so any column the load fills replaces its default
        ' value.
        InitSetDefaults
        ' keyID is matched against PK_ErrosConferenciasLog, the only column with IsPrimaryKey set.
        ' For example, 42 loads the row whose key is 42.
        LoadByKey(keyID)
    End Sub
	
    ''' <summary>
    ''' Loads the row whose column matches the value. Use a name from Columns so the name matches
    ''' the schema exactly.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps
        ' As in the key constructor, defaults come before the load.
        InitSetDefaults
        ' The name and value are handed on unchanged. For example, Columns.NumInventario with 1500
        ' asks for a row whose NumInventario is 1500.
        LoadByParam(columnName,columnValue)
    End Sub
		
    ''' <summary>
    ''' Every constructor calls this first so the shared schema exists before any column access or
    ''' load.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' GetTableSchema builds and registers the table only on its first call. Every constructor
        ' and the Schema property can therefore call this as often as they like.
        GetTableSchema()
    End Sub
#End Region	
	
#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Built lazily, so static helpers such as CreateQuery and the column accessors work before any
    ''' instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is Nothing only until GetTableSchema has first run. The static column
            ' accessors and CreateQuery reach the schema through this check, so they never see
            ' Nothing.
            If BaseSchema Is Nothing Then
                SetSQLProps
            End If
            Return BaseSchema
        End Get
    End Property
	
	''' <summary>
	''' Builds the table schema once per application domain and registers it with the "Inventario"
	''' provider. Later calls return at the IsSchemaInitialized check.
	''' </summary>
	Private Shared Sub GetTableSchema()
        ' IsSchemaInitialized guards the whole body. The column list below is built once and then
        ' shared by every instance, so an edit to it takes effect only in a new application
        ' domain.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_ErrosConferenciasLog", TableType.Table, DataService.GetInstance("Inventario"))
            ' This is a fresh, empty collection; the columns are appended to it in the order that
            ' follows.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' The table is qualified with the dbo schema name.
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPK_ErrosConferenciasLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The name must match the database column exactly. The Columns structure repeats this
            ' string for the property lookups.
            colvarPK_ErrosConferenciasLog.ColumnName = "PK_ErrosConferenciasLog"
            ' The key is an Int32, which matches the Integer type of the PK_ErrosConferenciasLog
            ' property and of the Update parameter.
            colvarPK_ErrosConferenciasLog.DataType = DbType.Int32
            colvarPK_ErrosConferenciasLog.MaxLength = 0
            ' The key is assigned by the database on insert, so Insert below never sets it.
            colvarPK_ErrosConferenciasLog.AutoIncrement = true
            ' This is the only column declared non-nullable; all sixteen other columns allow NULL.
            colvarPK_ErrosConferenciasLog.IsNullable = false
            ' This is the single primary key column, so LoadByKey and the update built by Update
            ' both identify the row through it.
            colvarPK_ErrosConferenciasLog.IsPrimaryKey = true
            ' IsForeignKey is false for every column in this schema, including the ones named FK_.
            colvarPK_ErrosConferenciasLog.IsForeignKey = false
            colvarPK_ErrosConferenciasLog.IsReadOnly = false
            ' The order of the Columns.Add calls fixes the indexes used by the column accessors at
            ' the end of the class. Inserting, removing or reordering a column here shifts those
            ' indexes.
            schema.Columns.Add(colvarPK_ErrosConferenciasLog)
            
            ' AnoCivil sits at index 1. It and seven other columns follow one pattern: nullable
            ' Int32 in the schema, read back as 0 by their properties when NULL. The other seven
            ' are FK_Entidade, FK_Edificio, FK_Piso, FK_Sala, FK_ConferenciaLog, NumInventario and
            ' FK_Inventario.
            Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoCivil.ColumnName = "AnoCivil"
            colvarAnoCivil.DataType = DbType.Int32
            ' MaxLength 0 is used for every Int32 and DateTime column here. Only the AnsiString
            ' columns set a length.
            colvarAnoCivil.MaxLength = 0
            colvarAnoCivil.AutoIncrement = false
            colvarAnoCivil.IsNullable = true
            colvarAnoCivil.IsPrimaryKey = false
            colvarAnoCivil.IsForeignKey = false
            colvarAnoCivil.IsReadOnly = false
            schema.Columns.Add(colvarAnoCivil)
            
            ' Despite the FK_ prefix, this column is declared with IsForeignKey false, so the
            ' schema records no link to another table. FK_Entidade sits at index 2.
            Dim colvarFK_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Entidade.ColumnName = "FK_Entidade"
            colvarFK_Entidade.DataType = DbType.Int32
            colvarFK_Entidade.MaxLength = 0
            colvarFK_Entidade.AutoIncrement = false
            colvarFK_Entidade.IsNullable = true
            colvarFK_Entidade.IsPrimaryKey = false
            colvarFK_Entidade.IsForeignKey = false
            colvarFK_Entidade.IsReadOnly = false
            schema.Columns.Add(colvarFK_Entidade)
            
            ' FK_Edificio is at index 3, the position that FK_EdificioColumn reads.
            Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Edificio.ColumnName = "FK_Edificio"
            colvarFK_Edificio.DataType = DbType.Int32
            colvarFK_Edificio.MaxLength = 0
            colvarFK_Edificio.AutoIncrement = false
            colvarFK_Edificio.IsNullable = true
            colvarFK_Edificio.IsPrimaryKey = false
            colvarFK_Edificio.IsForeignKey = false
            colvarFK_Edificio.IsReadOnly = false
            schema.Columns.Add(colvarFK_Edificio)
            
            ' FK_Piso is at index 4, read by FK_PisoColumn.
            Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Piso.ColumnName = "FK_Piso"
            colvarFK_Piso.DataType = DbType.Int32
            colvarFK_Piso.MaxLength = 0
            colvarFK_Piso.AutoIncrement = false
            colvarFK_Piso.IsNullable = true
            colvarFK_Piso.IsPrimaryKey = false
            colvarFK_Piso.IsForeignKey = false
            colvarFK_Piso.IsReadOnly = false
            schema.Columns.Add(colvarFK_Piso)
            
            ' FK_Sala is at index 5, read by FK_SalaColumn.
            Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Sala.ColumnName = "FK_Sala"
            colvarFK_Sala.DataType = DbType.Int32
            colvarFK_Sala.MaxLength = 0
            colvarFK_Sala.AutoIncrement = false
            colvarFK_Sala.IsNullable = true
            colvarFK_Sala.IsPrimaryKey = false
            colvarFK_Sala.IsForeignKey = false
            colvarFK_Sala.IsReadOnly = false
            schema.Columns.Add(colvarFK_Sala)
            
            ' FK_ConferenciaLog is at index 6, read by FK_ConferenciaLogColumn.
            Dim colvarFK_ConferenciaLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_ConferenciaLog.ColumnName = "FK_ConferenciaLog"
            colvarFK_ConferenciaLog.DataType = DbType.Int32
            colvarFK_ConferenciaLog.MaxLength = 0
            colvarFK_ConferenciaLog.AutoIncrement = false
            colvarFK_ConferenciaLog.IsNullable = true
            colvarFK_ConferenciaLog.IsPrimaryKey = false
            colvarFK_ConferenciaLog.IsForeignKey = false
            colvarFK_ConferenciaLog.IsReadOnly = false
            schema.Columns.Add(colvarFK_ConferenciaLog)
            
            ' NumInventario is at index 7. Although the name suggests a number label, it is stored
            ' as an Int32, not as text.
            Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNumInventario.ColumnName = "NumInventario"
            colvarNumInventario.DataType = DbType.Int32
            colvarNumInventario.MaxLength = 0
            colvarNumInventario.AutoIncrement = false
            colvarNumInventario.IsNullable = true
            colvarNumInventario.IsPrimaryKey = false
            colvarNumInventario.IsForeignKey = false
            colvarNumInventario.IsReadOnly = false
            schema.Columns.Add(colvarNumInventario)
            
            ' ErrosObs is at index 8. It is the only column whose MaxLength is Integer.MaxValue.
            Dim colvarErrosObs As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarErrosObs.ColumnName = "ErrosObs"
            colvarErrosObs.DataType = DbType.AnsiString
            ' Integer.MaxValue marks the notes column as unbounded text. AnsiString means these
            ' string columns are sent as non-Unicode.
            colvarErrosObs.MaxLength = Integer.MaxValue
            colvarErrosObs.AutoIncrement = false
            colvarErrosObs.IsNullable = true
            colvarErrosObs.IsPrimaryKey = false
            colvarErrosObs.IsForeignKey = false
            colvarErrosObs.IsReadOnly = false
            schema.Columns.Add(colvarErrosObs)
            
            ' NomeBem is at index 9, the second of the two data string columns.
            Dim colvarNomeBem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeBem.ColumnName = "NomeBem"
            colvarNomeBem.DataType = DbType.AnsiString
            ' The asset name is limited to 500 characters. The CreatedBy, ModifiedBy and DeletedBy
            ' columns are limited to 250.
            colvarNomeBem.MaxLength = 500
            colvarNomeBem.AutoIncrement = false
            colvarNomeBem.IsNullable = true
            colvarNomeBem.IsPrimaryKey = false
            colvarNomeBem.IsForeignKey = false
            colvarNomeBem.IsReadOnly = false
            schema.Columns.Add(colvarNomeBem)
            
            ' FK_Inventario comes after the two string columns at index 10, not beside the other
            ' FK_ columns. FK_InventarioColumn depends on that position.
            Dim colvarFK_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Inventario.ColumnName = "FK_Inventario"
            colvarFK_Inventario.DataType = DbType.Int32
            colvarFK_Inventario.MaxLength = 0
            colvarFK_Inventario.AutoIncrement = false
            colvarFK_Inventario.IsNullable = true
            colvarFK_Inventario.IsPrimaryKey = false
            colvarFK_Inventario.IsForeignKey = false
            colvarFK_Inventario.IsReadOnly = false
            schema.Columns.Add(colvarFK_Inventario)
            
            ' This starts the audit columns. CreatedOn/CreatedBy, ModifiedOn/ModifiedBy and
            ' DeletedOn/DeletedBy alternate DateTime and AnsiString at indexes 11 to 16.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            schema.Columns.Add(colvarCreatedOn)
            
            ' CreatedBy is at index 12.
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            schema.Columns.Add(colvarCreatedBy)
            
            ' ModifiedOn is at index 13.
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            schema.Columns.Add(colvarModifiedOn)
            
            ' ModifiedBy is at index 14.
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            schema.Columns.Add(colvarModifiedBy)
            
            ' DeletedOn is at index 15.
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            schema.Columns.Add(colvarDeletedOn)
            
            ' DeletedBy is at index 16, the last column added.
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            schema.Columns.Add(colvarDeletedBy)
            
            ' BaseSchema is assigned before registration, so the Schema property stays non-null
            ' from here on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_ErrosConferenciasLog",schema)
        End If
	End Sub
#End Region	
	
#Region "Query Accessor"
	''' <summary>
	''' Returns a query over this table on the "Inventario" provider; it triggers schema setup if
	''' needed.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		' A new Query object is built on each call, so conditions one caller adds do not carry
		' over to the next. Going through Schema makes this work even before any instance exists.
		Return New Query(Schema)
	End Function
#End Region
	
#Region "Columns Struct"
	''' <summary>
	''' Column-name constants. Use these in LoadByParam and queries instead of literals so a rename
	''' stays in one place.
	''' </summary>
	Public Structure Columns
		
		 ''' <summary>
		 ''' A Visual Basic structure must declare at least one instance member. This field meets
		 ''' that rule, while the shared name fields below hold the data.
		 ''' </summary>
		 Dim x As Integer 
		
        ''' <summary>
        ''' Each value must equal the ColumnName set in GetTableSchema. The properties, HasValue
        ''' members and column-based constructor all find columns by these strings.
        ''' </summary>
        Public Shared PK_ErrosConferenciasLog As String = "PK_ErrosConferenciasLog"
        Public Shared AnoCivil As String = "AnoCivil"
        Public Shared FK_Entidade As String = "FK_Entidade"
        Public Shared FK_Edificio As String = "FK_Edificio"
        Public Shared FK_Piso As String = "FK_Piso"
        Public Shared FK_Sala As String = "FK_Sala"
        Public Shared FK_ConferenciaLog As String = "FK_ConferenciaLog"
        Public Shared NumInventario As String = "NumInventario"
        Public Shared ErrosObs As String = "ErrosObs"
        Public Shared NomeBem As String = "NomeBem"
        Public Shared FK_Inventario As String = "FK_Inventario"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
		
	End Structure
#End Region
	
#Region "Properties"
	
    ''' <summary>
    ''' XmlAttribute serializes each column as an attribute named after it. The HasValue properties
    ''' carry XmlIgnore instead and are left out.
    ''' </summary>
    <XmlAttribute("PK_ErrosConferenciasLog")> _
    Public Property PK_ErrosConferenciasLog() As Integer
        Get
            ' The key reads as 0 on a new row until Save has stored it and the database has
            ' assigned a value.
            Return GetColumnValue(Of Integer)(Columns.PK_ErrosConferenciasLog)
        End Get
        Set
            ' Update assigns the key through this setter before calling Save. That is how the
            ' fresh object is tied to the stored row with that key.
            SetColumnValue(Columns.PK_ErrosConferenciasLog, value)
        End Set
    End Property

    <XmlAttribute("AnoCivil")> _
    Public Property AnoCivil() As Integer
        Get
            ' The value is read as a nullable Integer, so a NULL column comes back as Nothing,
            ' which the next line can test.
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoCivil)
            ' A NULL column reads as 0, so 0 cannot tell "unset" from a stored zero. Use
            ' AnoCivilHasValue to tell them apart. The same rule holds for every nullable integer
            ' property below.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            ' The setter takes a plain Integer and always stores a value, never NULL. Assigning 0
            ' stores 0 and makes AnoCivilHasValue read True.
            SetColumnValue(Columns.AnoCivil, value)
        End Set
    End Property
  
    ''' <summary>
    ''' Not serialized; it only reflects or changes whether the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoCivilHasValue() As Boolean
        Get
      		' This reads True exactly when the column holds a value. For example, after AnoCivil =
      		' 0 it reads True, even though AnoCivil also reads 0 for NULL.
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoCivil) IsNot Nothing, True, False)
        End Get
        Set 
			' The current value is read before either branch, although only the True branch uses
			' it.
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoCivil)
            ' Setting False writes NULL. For example, FK_SalaHasValue = False makes FK_Sala read
            ' as 0 and the database column NULL.
            If value = False Then
                SetColumnValue(Columns.AnoCivil, Nothing)
            Else
                ' Setting True only fills a NULL column with 0. A value already present is kept,
                ' so setting True on a column holding 2023 leaves 2023.
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.AnoCivil, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("FK_Entidade")> _
    Public Property FK_Entidade() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Entidade)
            ' Same mapping as AnoCivil: a stored 7 reads 7, and NULL reads 0.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            ' Assigning any Integer, including 0, leaves FK_EntidadeHasValue True afterwards.
            SetColumnValue(Columns.FK_Entidade, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_EntidadeHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Entidade) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Entidade)
            If value = False Then
                SetColumnValue(Columns.FK_Entidade, Nothing)
            Else
                ' With FK_Entidade NULL, setting True stores 0. Setting True a second time changes
                ' nothing, because the column is no longer NULL.
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.FK_Entidade, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("FK_Edificio")> _
    Public Property FK_Edificio() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Edificio)
            ' FK_Edificio follows the same rule: NULL and a stored 0 both read 0 here.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            SetColumnValue(Columns.FK_Edificio, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_EdificioHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Edificio) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Edificio)
            If value = False Then
                SetColumnValue(Columns.FK_Edificio, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    ' A NULL FK_Edificio becomes 0 only on this path; any stored number is left
                    ' alone.
                    SetColumnValue(Columns.FK_Edificio, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("FK_Piso")> _
    Public Property FK_Piso() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Piso)
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            ' Like the other integer setters, this cannot write NULL. FK_PisoHasValue = False is
            ' the only way to clear the column.
            SetColumnValue(Columns.FK_Piso, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_PisoHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Piso) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Piso)
            If value = False Then
                SetColumnValue(Columns.FK_Piso, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.FK_Piso, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("FK_Sala")> _
    Public Property FK_Sala() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala)
            ' For example, a stored FK_Sala of 12 reads 12, while NULL reads 0.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            SetColumnValue(Columns.FK_Sala, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_SalaHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala)
            If value = False Then
                SetColumnValue(Columns.FK_Sala, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.FK_Sala, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("FK_ConferenciaLog")> _
    Public Property FK_ConferenciaLog() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ConferenciaLog)
            ' FK_ConferenciaLog reads 0 for NULL, so a caller checking for 0 also matches unset
            ' rows unless it consults FK_ConferenciaLogHasValue.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            SetColumnValue(Columns.FK_ConferenciaLog, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_ConferenciaLogHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ConferenciaLog) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ConferenciaLog)
            If value = False Then
                SetColumnValue(Columns.FK_ConferenciaLog, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.FK_ConferenciaLog, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("NumInventario")> _
    Public Property NumInventario() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumInventario)
            ' NumInventario follows the same NULL-to-0 mapping as the other integer columns.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            SetColumnValue(Columns.NumInventario, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property NumInventarioHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumInventario) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumInventario)
            If value = False Then
                SetColumnValue(Columns.NumInventario, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    ' A NULL NumInventario becomes 0 here, while a stored 1500 stays 1500.
                    SetColumnValue(Columns.NumInventario, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("ErrosObs")> _
    Public Property ErrosObs() As String
        Get
            ' Unlike the integer and date properties, the string properties have no HasValue
            ' partner and substitute nothing for NULL; the getter returns whatever
            ' GetColumnValue(Of String) yields.
            Return GetColumnValue(Of String)(Columns.ErrosObs)
        End Get
        Set
            SetColumnValue(Columns.ErrosObs, value)
        End Set
    End Property

    <XmlAttribute("NomeBem")> _
    Public Property NomeBem() As String
        Get
            ' No length check happens in this property. The 500-character limit appears only in
            ' the schema's MaxLength.
            Return GetColumnValue(Of String)(Columns.NomeBem)
        End Get
        Set
            ' The string is passed to SetColumnValue unchanged.
            SetColumnValue(Columns.NomeBem, value)
        End Set
    End Property

    <XmlAttribute("FK_Inventario")> _
    Public Property FK_Inventario() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Inventario)
            ' FK_Inventario follows the same NULL-to-0 mapping as the other integer columns.
            return If(temp Is Nothing,  0,  CInt(temp))
        End Get
        Set
            SetColumnValue(Columns.FK_Inventario, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property FK_InventarioHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Inventario) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Inventario)
            If value = False Then
                SetColumnValue(Columns.FK_Inventario, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    SetColumnValue(Columns.FK_Inventario, 0)
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            ' NULL dates read as 1 January 1900. Check CreatedOnHasValue, ModifiedOnHasValue or
            ' DeletedOnHasValue to tell a NULL from a stored date.
            return If(temp Is Nothing,  _
New datetime(1900,1,1),  _
CDate(temp))
        End Get
        Set
            ' Assigning 1900-01-01 stores a real date, and the getter then cannot tell it from
            ' NULL; only CreatedOnHasValue shows the difference.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
      		' This reads True whenever CreatedOn holds any date, including 1900-01-01.
      		return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    ' Setting HasValue to True on a NULL date stores the same 1900-01-01 value
                    ' that the getter returns for NULL.
                    SetColumnValue(Columns.CreatedOn, New datetime(1900,1,1))
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' This is a plain pass-through with no NULL substitute. Its 250-character limit is
            ' recorded only in the schema.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' ModifiedOn uses the same 1900-01-01 substitute for NULL as CreatedOn.
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            return If(temp Is Nothing,  _
New datetime(1900,1,1),  _
CDate(temp))
        End Get
        Set
            ' The setter always stores a date. ModifiedOnHasValue = False is the only way to
            ' return the column to NULL.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    ' A NULL ModifiedOn becomes 1900-01-01 here; an existing date is kept.
                    SetColumnValue(Columns.ModifiedOn, New datetime(1900,1,1))
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            ' ModifiedBy is a pass-through, like CreatedBy.
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' DeletedOn also reads 1900-01-01 for NULL. For example, a row that has never been
            ' marked deleted and has a NULL DeletedOn reads that date.
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            return If(temp Is Nothing,  _
New datetime(1900,1,1),  _
CDate(temp))
        End Get
        Set
            ' Assigning any date, including 1900-01-01, makes DeletedOnHasValue True.
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
  
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
      		return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing, True, False)
        End Get
        Set 
			Dim myValue AS System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If value = False Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                IF value = True AND myValue Is Nothing Then
                    ' Setting True on a NULL DeletedOn stores 1900-01-01, which reads the same as
                    ' before but is no longer NULL.
                    SetColumnValue(Columns.DeletedOn, New datetime(1900,1,1))
                End If
            End If
      	End Set 
   	End Property
		
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            ' DeletedBy is a pass-through, like CreatedBy and ModifiedBy.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region
	
	
	
	
	'no foreign key tables defined (0)


    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public overloads Shared Sub Insert(varAnoCivil as Integer, varFK_Entidade as Integer, varFK_Edificio as Integer, varFK_Piso as Integer, varFK_Sala as Integer, varFK_ConferenciaLog as Integer, varNumInventario as Integer, varErrosObs as String, varNomeBem as String, varFK_Inventario as Integer, varCreatedOn as DateTime, varCreatedBy as String, varModifiedOn as DateTime, varModifiedBy as String, varDeletedOn as DateTime, varDeletedBy as String)
        ' All parameters are non-nullable value types or strings, so every integer and date column
        ' receives a value. None of them can be left NULL through this method.
        Dim item As New I_ErrosConferenciasLog()
		
        ' Each argument goes through the matching property setter. For example, a varFK_Sala of 0
        ' stores 0 rather than NULL, so FK_SalaHasValue reads True on the saved row.
        item.AnoCivil = varAnoCivil
        
        item.FK_Entidade = varFK_Entidade
        
        item.FK_Edificio = varFK_Edificio
        
        item.FK_Piso = varFK_Piso
        
        item.FK_Sala = varFK_Sala
        
        item.FK_ConferenciaLog = varFK_ConferenciaLog
        
        item.NumInventario = varNumInventario
        
        ' The string arguments are handed to their setters unchanged, with no trimming or length
        ' check in this method.
        item.ErrosObs = varErrosObs
        
        item.NomeBem = varNomeBem
        
        item.FK_Inventario = varFK_Inventario
        
        ' The dates also go through their setters. Passing 1900-01-01 stores that date, which
        ' CreatedOn then reads back the same way as NULL.
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
	    ' The current user's name is passed to Save: the web request user when running under
	    ' ASP.NET, otherwise the thread principal.
	    If (HttpContext.Current IsNot Nothing) Then
	        ' Under ASP.NET, the name passed to Save comes from the current request's user
	        ' identity.
	        item.Save(HttpContext.Current.User.Identity.Name)
	    Else
	        ' Outside a web request, such as in a console or service process, the current thread
	        ' principal's name is used instead.
	        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
	    End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public overloads Shared Sub Update(varPK_ErrosConferenciasLog as Integer, varAnoCivil as Integer, varFK_Entidade as Integer, varFK_Edificio as Integer, varFK_Piso as Integer, varFK_Sala as Integer, varFK_ConferenciaLog as Integer, varNumInventario as Integer, varErrosObs as String, varNomeBem as String, varFK_Inventario as Integer, varCreatedOn as DateTime, varCreatedBy as String, varModifiedOn as DateTime, varModifiedBy as String, varDeletedOn as DateTime, varDeletedBy as String)
        ' No row is read first. The record is built only from the arguments, so the values passed
        ' replace the stored ones, including the Created and Deleted fields.
        Dim item As New I_ErrosConferenciasLog()
		
         ' Unlike Insert, this method sets the key, and that key is what ties the new object to an
         ' existing row.
         item.PK_ErrosConferenciasLog = varPK_ErrosConferenciasLog
        
         ' Every other column is overwritten from the arguments. A 0 here stores 0 even where the
         ' row held NULL.
         item.AnoCivil = varAnoCivil
        
         item.FK_Entidade = varFK_Entidade
        
         item.FK_Edificio = varFK_Edificio
        
         item.FK_Piso = varFK_Piso
        
         item.FK_Sala = varFK_Sala
        
         item.FK_ConferenciaLog = varFK_ConferenciaLog
        
         item.NumInventario = varNumInventario
        
         item.ErrosObs = varErrosObs
        
         item.NomeBem = varNomeBem
        
         item.FK_Inventario = varFK_Inventario
        
         item.CreatedOn = varCreatedOn
        
         item.CreatedBy = varCreatedBy
        
         ' ModifiedOn also comes only from the argument; nothing in this method sets the current
         ' time.
         item.ModifiedOn = varModifiedOn
        
         item.ModifiedBy = varModifiedBy
        
         item.DeletedOn = varDeletedOn
        
         item.DeletedBy = varDeletedBy
        
	    ' Marking the row as not new makes Save issue an update keyed on
	    ' varPK_ErrosConferenciasLog instead of an insert.
	    item.IsNew = false
	    ' The user name passed to Save is chosen the same way as in Insert.
	    If (HttpContext.Current IsNot Nothing) Then
	        item.Save(HttpContext.Current.User.Identity.Name)
	    Else
	        item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
	    End If
    End Sub
	


#Region "Columns"
	
    ''' <summary>
    ''' These accessors go through Schema, so they work before any instance exists.
    ''' </summary>
    Public Shared ReadOnly Property PK_ErrosConferenciasLogColumn() As TableSchema.TableColumn
        Get
            ' The index must match the position of the column in GetTableSchema: 0 is the key, 1
            ' is AnoCivil, and so on up to 16 for DeletedBy.
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is AnoCivil, the second column added in GetTableSchema.
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EntidadeColumn() As TableSchema.TableColumn
        Get
            ' Index 2 is FK_Entidade.
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_SalaColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is FK_Sala, added after FK_Piso.
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_ConferenciaLogColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
    Public Shared ReadOnly Property ErrosObsColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is ErrosObs, the unbounded text column.
            Return Schema.Columns(8)
        End Get
    End Property
    
    Public Shared ReadOnly Property NomeBemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_InventarioColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is FK_Inventario's position after NomeBem at 9. It is not grouped with the
            ' other FK_ columns.
            Return Schema.Columns(10)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indexes 11 through 16 are the audit columns, in the order Created, Modified,
            ' Deleted.
            Return Schema.Columns(11)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property
    
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 16 is the last one. A column added at the end of GetTableSchema would take
            ' index 17 without shifting any of these.
            Return Schema.Columns(16)
        End Get
    End Property
    
#End Region	
End Class
End Namespace
