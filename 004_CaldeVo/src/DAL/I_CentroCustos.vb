' Maps one row of the I_CentroCustos table in the Inventario data provider to an object with
' typed, XML-serializable properties, built on SubSonic's ActiveRecord. GetTableSchema builds the
' column metadata once and shares it through BaseSchema and the provider. Every constructor, the
' Schema property and CreateQuery pass through it before any column is read or written. Each
' property reads and writes its column by the name held in the Columns structure. The typed Column
' accessors fetch the same metadata by position, so the add order in GetTableSchema and those
' indexes must stay aligned. The shared Insert and Update methods fill a fresh object from their
' arguments and save it under the current web or thread user's name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DAL

''' <summary>
''' Each mapped property carries XmlAttribute, so with XmlSerializer an instance becomes a single
''' element whose columns are attributes. The HasValue flags are XmlIgnore, so a null number or date
''' is written as the getter's fallback, 0 or 1900-01-01, and reads back as that value rather than
''' as null.
''' </summary>
<Serializable> _
Public Class I_CentroCustos
	Inherits ActiveRecord(Of I_CentroCustos)
	#Region ".ctors and Default Settings"
	
	''' <summary>
	''' Creates an unsaved row. The schema must exist before SetDefaults can apply column defaults,
	''' and MarkNew comes last so the object is flagged new when the caller gets it.
	''' </summary>
	Public Sub New()
		SetSQLProps()
		InitSetDefaults()
		MarkNew()
	End Sub
	
	''' <summary>
	''' New-row constructor that skips InitSetDefaults. With True it asks the base class to apply
	''' database defaults through ForceDefaults instead. With False the row starts with neither kind
	''' of default, so nullable columns begin empty.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
		SetSQLProps()
		If useDatabaseDefaults Then
			ForceDefaults()
		End If
		MarkNew()
	End Sub
	
	''' <summary>
	''' Applies the base class defaults. The parameterless, key and column-value constructors call
	''' it right after SetSQLProps, once the schema is in place.
	''' </summary>
	Private Sub InitSetDefaults()
		SetDefaults()
	End Sub
	
	''' <summary>
	''' Loads an existing row by its PK_CentroCustos value. Unlike the new-row constructors it never
	''' calls MarkNew, and leaves the new or existing state to LoadByKey. Defaults are set first and
	''' are replaced by whatever the load fills in.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByKey(keyID)
	End Sub
	
	''' <summary>
	''' Loads by any single column, for example Columns.CodigoEscola with a school code. The name
	''' should come from the Columns structure so it matches the schema entry. Like the key
	''' constructor, it leaves the new or existing state to the load.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByParam(columnName,columnValue)
	End Sub
	
	''' <summary>
	''' Shared entry point that ensures the table schema is built and registered. Repeated calls are
	''' cheap, because GetTableSchema does nothing once IsSchemaInitialized is true.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
	
	#End Region
	
	#Region "Schema and Query Accessor"
	
	''' <summary>
	''' Lazy accessor used by CreateQuery and by every typed Column property. Touching any of them
	''' while BaseSchema is still Nothing first builds and registers the schema, so callers never
	''' need an instance beforehand.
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
	''' Builds the table metadata only while IsSchemaInitialized is false. Columns are added in a
	''' fixed order, and the typed Column properties read them back by index (PK_CentroCustos is 0,
	''' AnoLetivo is 26). A new column must therefore be appended at the end, or every later index
	''' renumbered.
	''' </summary>
	Private Shared Sub GetTableSchema()
		
		If Not IsSchemaInitialized Then
			' Binds the table to the provider named Inventario in the dbo schema. The same
			' provider name is used at the end, when the finished schema is registered so queries
			' can find it.
			Dim tbl As TableSchema.Table = New TableSchema.Table("I_CentroCustos", TableType.Table, DataService.GetInstance("Inventario"))
			tbl.Columns = New TableSchema.TableColumnCollection()
			tbl.SchemaName = "dbo"
			'columns
			Dim colvarPKCentroCustos As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' Identity primary key: auto-increment and non-nullable, so Insert never sets it and
			' the database supplies the value. Update relies on this column alone to pick the row
			' it overwrites.
			colvarPKCentroCustos.ColumnName = "PK_CentroCustos"
			colvarPKCentroCustos.DataType = DbType.Int32
			colvarPKCentroCustos.MaxLength = 0
			colvarPKCentroCustos.AutoIncrement = true
			colvarPKCentroCustos.IsNullable = False
			colvarPKCentroCustos.IsPrimaryKey = true
			colvarPKCentroCustos.IsForeignKey = False
			colvarPKCentroCustos.IsReadOnly = False
			
			tbl.Columns.Add(colvarPKCentroCustos)
			
			Dim colvarNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' Nivel1 to Nivel5 are free text of up to 255 characters, each paired with a CodNivel
			' code of up to 50. Every one of them is nullable and defaults to an empty string on
			' the SQL side.
			colvarNivel1.ColumnName = "Nivel1"
			colvarNivel1.DataType = DbType.AnsiString
			colvarNivel1.MaxLength = 255
			colvarNivel1.AutoIncrement = False
			colvarNivel1.IsNullable = True
			colvarNivel1.IsPrimaryKey = False
			colvarNivel1.IsForeignKey = False
			colvarNivel1.IsReadOnly = False
			' DefaultSetting holds the SQL default as expression text with its parentheses, here
			' an empty string literal. It describes the database default, not a value this class
			' assigns itself.
			colvarNivel1.DefaultSetting = "('')"
			tbl.Columns.Add(colvarNivel1)
			
			Dim colvarCodNivel1 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodNivel1.ColumnName = "CodNivel1"
			colvarCodNivel1.DataType = DbType.AnsiString
			colvarCodNivel1.MaxLength = 50
			colvarCodNivel1.AutoIncrement = False
			colvarCodNivel1.IsNullable = True
			colvarCodNivel1.IsPrimaryKey = False
			colvarCodNivel1.IsForeignKey = False
			colvarCodNivel1.IsReadOnly = False
			colvarCodNivel1.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodNivel1)
			
			Dim colvarNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarNivel2.ColumnName = "Nivel2"
			colvarNivel2.DataType = DbType.AnsiString
			colvarNivel2.MaxLength = 255
			colvarNivel2.AutoIncrement = False
			colvarNivel2.IsNullable = True
			colvarNivel2.IsPrimaryKey = False
			colvarNivel2.IsForeignKey = False
			colvarNivel2.IsReadOnly = False
			colvarNivel2.DefaultSetting = "('')"
			tbl.Columns.Add(colvarNivel2)
			
			Dim colvarCodNivel2 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodNivel2.ColumnName = "CodNivel2"
			colvarCodNivel2.DataType = DbType.AnsiString
			colvarCodNivel2.MaxLength = 50
			colvarCodNivel2.AutoIncrement = False
			colvarCodNivel2.IsNullable = True
			colvarCodNivel2.IsPrimaryKey = False
			colvarCodNivel2.IsForeignKey = False
			colvarCodNivel2.IsReadOnly = False
			colvarCodNivel2.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodNivel2)
			
			Dim colvarNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' NivelEnsino is a nullable integer whose SQL default is zero. Its property maps null
			' to 0 and relies on NivelEnsinoHasValue to tell the two apart.
			colvarNivelEnsino.ColumnName = "NivelEnsino"
			colvarNivelEnsino.DataType = DbType.Int32
			colvarNivelEnsino.MaxLength = 0
			colvarNivelEnsino.AutoIncrement = False
			colvarNivelEnsino.IsNullable = True
			colvarNivelEnsino.IsPrimaryKey = False
			colvarNivelEnsino.IsForeignKey = False
			colvarNivelEnsino.IsReadOnly = False
			colvarNivelEnsino.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarNivelEnsino)
			
			Dim colvarNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarNivel3.ColumnName = "Nivel3"
			colvarNivel3.DataType = DbType.AnsiString
			colvarNivel3.MaxLength = 255
			colvarNivel3.AutoIncrement = False
			colvarNivel3.IsNullable = True
			colvarNivel3.IsPrimaryKey = False
			colvarNivel3.IsForeignKey = False
			colvarNivel3.IsReadOnly = False
			colvarNivel3.DefaultSetting = "('')"
			tbl.Columns.Add(colvarNivel3)
			
			Dim colvarCodNivel3 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodNivel3.ColumnName = "CodNivel3"
			colvarCodNivel3.DataType = DbType.AnsiString
			colvarCodNivel3.MaxLength = 50
			colvarCodNivel3.AutoIncrement = False
			colvarCodNivel3.IsNullable = True
			colvarCodNivel3.IsPrimaryKey = False
			colvarCodNivel3.IsForeignKey = False
			colvarCodNivel3.IsReadOnly = False
			colvarCodNivel3.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodNivel3)
			
			Dim colvarIdEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' Integer columns such as IdEscola default to zero in SQL but stay nullable. A stored
			' row can therefore hold either 0 or null, and both read back as 0 through the
			' property.
			colvarIdEscola.ColumnName = "IdEscola"
			colvarIdEscola.DataType = DbType.Int32
			colvarIdEscola.MaxLength = 0
			colvarIdEscola.AutoIncrement = False
			colvarIdEscola.IsNullable = True
			colvarIdEscola.IsPrimaryKey = False
			colvarIdEscola.IsForeignKey = False
			colvarIdEscola.IsReadOnly = False
			colvarIdEscola.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarIdEscola)
			
			Dim colvarNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarNivel4.ColumnName = "Nivel4"
			colvarNivel4.DataType = DbType.AnsiString
			colvarNivel4.MaxLength = 255
			colvarNivel4.AutoIncrement = False
			colvarNivel4.IsNullable = True
			colvarNivel4.IsPrimaryKey = False
			colvarNivel4.IsForeignKey = False
			colvarNivel4.IsReadOnly = False
			colvarNivel4.DefaultSetting = "('')"
			tbl.Columns.Add(colvarNivel4)
			
			Dim colvarCodNivel4 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodNivel4.ColumnName = "CodNivel4"
			colvarCodNivel4.DataType = DbType.AnsiString
			colvarCodNivel4.MaxLength = 50
			colvarCodNivel4.AutoIncrement = False
			colvarCodNivel4.IsNullable = True
			colvarCodNivel4.IsPrimaryKey = False
			colvarCodNivel4.IsForeignKey = False
			colvarCodNivel4.IsReadOnly = False
			colvarCodNivel4.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodNivel4)
			
			Dim colvarNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarNivel5.ColumnName = "Nivel5"
			colvarNivel5.DataType = DbType.AnsiString
			colvarNivel5.MaxLength = 255
			colvarNivel5.AutoIncrement = False
			colvarNivel5.IsNullable = True
			colvarNivel5.IsPrimaryKey = False
			colvarNivel5.IsForeignKey = False
			colvarNivel5.IsReadOnly = False
			colvarNivel5.DefaultSetting = "('')"
			tbl.Columns.Add(colvarNivel5)
			
			Dim colvarCodNivel5 As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodNivel5.ColumnName = "CodNivel5"
			colvarCodNivel5.DataType = DbType.AnsiString
			colvarCodNivel5.MaxLength = 50
			colvarCodNivel5.AutoIncrement = False
			colvarCodNivel5.IsNullable = True
			colvarCodNivel5.IsPrimaryKey = False
			colvarCodNivel5.IsForeignKey = False
			colvarCodNivel5.IsReadOnly = False
			colvarCodNivel5.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodNivel5)
			
			Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarTipoCusto.ColumnName = "TipoCusto"
			colvarTipoCusto.DataType = DbType.AnsiString
			' TipoCusto is the narrowest text column, at most 6 characters. This class stores
			' whatever length it is given and does not trim to that limit.
			colvarTipoCusto.MaxLength = 6
			colvarTipoCusto.AutoIncrement = False
			colvarTipoCusto.IsNullable = True
			colvarTipoCusto.IsPrimaryKey = False
			colvarTipoCusto.IsForeignKey = False
			colvarTipoCusto.IsReadOnly = False
			colvarTipoCusto.DefaultSetting = "('')"
			tbl.Columns.Add(colvarTipoCusto)
			
			Dim colvarTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarTipoEnsino.ColumnName = "TipoEnsino"
			colvarTipoEnsino.DataType = DbType.AnsiString
			colvarTipoEnsino.MaxLength = 255
			colvarTipoEnsino.AutoIncrement = False
			colvarTipoEnsino.IsNullable = True
			colvarTipoEnsino.IsPrimaryKey = False
			colvarTipoEnsino.IsForeignKey = False
			colvarTipoEnsino.IsReadOnly = False
			colvarTipoEnsino.DefaultSetting = "('')"
			tbl.Columns.Add(colvarTipoEnsino)
			
			Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarCodigoEscola.ColumnName = "CodigoEscola"
			colvarCodigoEscola.DataType = DbType.AnsiString
			colvarCodigoEscola.MaxLength = 255
			colvarCodigoEscola.AutoIncrement = False
			colvarCodigoEscola.IsNullable = True
			colvarCodigoEscola.IsPrimaryKey = False
			colvarCodigoEscola.IsForeignKey = False
			colvarCodigoEscola.IsReadOnly = False
			colvarCodigoEscola.DefaultSetting = "('')"
			tbl.Columns.Add(colvarCodigoEscola)
			
			Dim colvarFKInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' FK_Inventario is flagged IsForeignKey = False further down, so the metadata records
			' no relationship for it. It is a plain nullable integer with a zero SQL default.
			colvarFKInventario.ColumnName = "FK_Inventario"
			colvarFKInventario.DataType = DbType.Int32
			colvarFKInventario.MaxLength = 0
			colvarFKInventario.AutoIncrement = False
			colvarFKInventario.IsNullable = True
			colvarFKInventario.IsPrimaryKey = False
			colvarFKInventario.IsForeignKey = False
			colvarFKInventario.IsReadOnly = False
			colvarFKInventario.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarFKInventario)
			
			Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarAno.ColumnName = "Ano"
			colvarAno.DataType = DbType.Int32
			colvarAno.MaxLength = 0
			colvarAno.AutoIncrement = False
			colvarAno.IsNullable = True
			colvarAno.IsPrimaryKey = False
			colvarAno.IsForeignKey = False
			colvarAno.IsReadOnly = False
			colvarAno.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarAno)
			
			Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarValor.ColumnName = "Valor"
			' Valor and Percentagem are DbType.Double, so they are binary floating point. For
			' example, 0.1 + 0.2 does not come out exactly 0.3 when such values are summed in
			' code.
			colvarValor.DataType = DbType.Double
			colvarValor.MaxLength = 0
			colvarValor.AutoIncrement = False
			colvarValor.IsNullable = True
			colvarValor.IsPrimaryKey = False
			colvarValor.IsForeignKey = False
			colvarValor.IsReadOnly = False
			colvarValor.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarValor)
			
			Dim colvarPercentagem As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarPercentagem.ColumnName = "Percentagem"
			colvarPercentagem.DataType = DbType.Double
			colvarPercentagem.MaxLength = 0
			colvarPercentagem.AutoIncrement = False
			colvarPercentagem.IsNullable = True
			colvarPercentagem.IsPrimaryKey = False
			colvarPercentagem.IsForeignKey = False
			colvarPercentagem.IsReadOnly = False
			colvarPercentagem.DefaultSetting = "((0))"
			tbl.Columns.Add(colvarPercentagem)
			
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' The audit columns from CreatedOn to DeletedBy, and AnoLetivo at the end, carry no
			' DefaultSetting. A value is present only if code or the database supplies one.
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
			colvarCreatedBy.MaxLength = 250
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
			colvarModifiedBy.MaxLength = 250
			colvarModifiedBy.AutoIncrement = False
			colvarModifiedBy.IsNullable = True
			colvarModifiedBy.IsPrimaryKey = False
			colvarModifiedBy.IsForeignKey = False
			colvarModifiedBy.IsReadOnly = False
			
			tbl.Columns.Add(colvarModifiedBy)
			
			Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarDeletedOn.ColumnName = "DeletedOn"
			colvarDeletedOn.DataType = DbType.DateTime
			colvarDeletedOn.MaxLength = 0
			colvarDeletedOn.AutoIncrement = False
			colvarDeletedOn.IsNullable = True
			colvarDeletedOn.IsPrimaryKey = False
			colvarDeletedOn.IsForeignKey = False
			colvarDeletedOn.IsReadOnly = False
			
			tbl.Columns.Add(colvarDeletedOn)
			
			Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			colvarDeletedBy.ColumnName = "DeletedBy"
			colvarDeletedBy.DataType = DbType.AnsiString
			colvarDeletedBy.MaxLength = 250
			colvarDeletedBy.AutoIncrement = False
			colvarDeletedBy.IsNullable = True
			colvarDeletedBy.IsPrimaryKey = False
			colvarDeletedBy.IsForeignKey = False
			colvarDeletedBy.IsReadOnly = False
			
			tbl.Columns.Add(colvarDeletedBy)
			
			Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
			' AnoLetivo is the last column added and is therefore index 26 for the typed
			' accessors.
			colvarAnoLetivo.ColumnName = "AnoLetivo"
			colvarAnoLetivo.DataType = DbType.Int32
			colvarAnoLetivo.MaxLength = 0
			colvarAnoLetivo.AutoIncrement = False
			colvarAnoLetivo.IsNullable = True
			colvarAnoLetivo.IsPrimaryKey = False
			colvarAnoLetivo.IsForeignKey = False
			colvarAnoLetivo.IsReadOnly = False
			
			tbl.Columns.Add(colvarAnoLetivo)
			
			' BaseSchema is assigned only after all 27 columns are added. From then on the Schema
			' property returns it instead of rebuilding.
			BaseSchema = tbl
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("Inventario").AddSchema("I_CentroCustos",tbl)
		End If
	End Sub
	
	#End Region
	
	#Region "Query Accessor"
	
	''' <summary>
	''' Starts a SubSonic Query over this table. Reading Schema first makes sure the metadata
	''' exists, so this can be called before any instance is created.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
	
	#End Region
	
	#Region "Columns Struct"
	''' <summary>
	''' Column-name strings used by every property getter and setter, and by callers of the
	''' column-value constructor. A VB structure needs at least one instance member, which the
	''' Integer field provides. The names are Shared fields rather than constants, so assigning to
	''' one would change the name every property looks up.
	''' </summary>
	Public Structure Columns
		
	 Dim x as Integer
		Public Shared PK_CentroCustos As String = "PK_CentroCustos"
		Public Shared Nivel1 As String = "Nivel1"
		Public Shared CodNivel1 As String = "CodNivel1"
		Public Shared Nivel2 As String = "Nivel2"
		Public Shared CodNivel2 As String = "CodNivel2"
		Public Shared NivelEnsino As String = "NivelEnsino"
		Public Shared Nivel3 As String = "Nivel3"
		Public Shared CodNivel3 As String = "CodNivel3"
		Public Shared IdEscola As String = "IdEscola"
		Public Shared Nivel4 As String = "Nivel4"
		Public Shared CodNivel4 As String = "CodNivel4"
		Public Shared Nivel5 As String = "Nivel5"
		Public Shared CodNivel5 As String = "CodNivel5"
		Public Shared TipoCusto As String = "TipoCusto"
		Public Shared TipoEnsino As String = "TipoEnsino"
		Public Shared CodigoEscola As String = "CodigoEscola"
		Public Shared FK_Inventario As String = "FK_Inventario"
		Public Shared Ano As String = "Ano"
		Public Shared Valor As String = "Valor"
		Public Shared Percentagem As String = "Percentagem"
		Public Shared CreatedOn As String = "CreatedOn"
		Public Shared CreatedBy As String = "CreatedBy"
		Public Shared ModifiedOn As String = "ModifiedOn"
		Public Shared ModifiedBy As String = "ModifiedBy"
		Public Shared DeletedOn As String = "DeletedOn"
		Public Shared DeletedBy As String = "DeletedBy"
		Public Shared AnoLetivo As String = "AnoLetivo"
	End Structure
	
	#End Region
	
	#Region "Columns Properties"
	
	''' <summary>
	''' Read as a plain Integer with no null fallback and no HasValue companion, matching the
	''' non-nullable primary key entry in the schema.
	''' </summary>
	<XmlAttribute("PK_CentroCustos")> _
	Public Property PK_CentroCustos As Integer
		Get
			Return GetColumnValue(Of Integer)(Columns.PK_CentroCustos)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.PK_CentroCustos, value)
		End Set
	End Property
	
	''' <summary>
	''' String columns pass values straight through: null stays null and there is no fallback value,
	''' unlike the numeric and date properties.
	''' </summary>
	<XmlAttribute("Nivel1")> _
	Public Property Nivel1 As String
		Get
			Return GetColumnValue(Of String)(Columns.Nivel1)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel1, value)
		End Set
	End Property
	
	<XmlAttribute("CodNivel1")> _
	Public Property CodNivel1 As String
		Get
			Return GetColumnValue(Of String)(Columns.CodNivel1)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel1, value)
		End Set
	End Property
	
	<XmlAttribute("Nivel2")> _
	Public Property Nivel2 As String
		Get
			Return GetColumnValue(Of String)(Columns.Nivel2)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel2, value)
		End Set
	End Property
	
	<XmlAttribute("CodNivel2")> _
	Public Property CodNivel2 As String
		Get
			Return GetColumnValue(Of String)(Columns.CodNivel2)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel2, value)
		End Set
	End Property
	
	''' <summary>
	''' Nullable integer exposed as a plain Integer, so a null column reads as 0. Without
	''' NivelEnsinoHasValue, 0 cannot be told from null. The setter takes an Integer and so always
	''' stores a non-null value.
	''' </summary>
	<XmlAttribute("NivelEnsino")> _
	Public Property NivelEnsino As Integer
		Get
			Dim varNivelEnsino As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
			If varNivelEnsino.HasValue Then
				return varNivelEnsino.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.NivelEnsino, value)
		End Set
	End Property
	
	''' <summary>
	''' HasValue companion pattern, repeated for every nullable number and date below. Reading it
	''' reports whether the column is non-null. Writing False clears the column to null, and writing
	''' True fills in the fallback only when the column is null, leaving an existing value alone.
	''' Example: with NivelEnsino = 3, setting True keeps 3; setting False makes it null, and the
	''' getter then returns 0.
	''' </summary>
	<XmlIgnore()> _
	Public Property NivelEnsinoHasValue() As Boolean
		Get
			If GetColumnValue(Of Integer?)(Columns.NivelEnsino).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 ' The current value is read first so that writing True can tell an empty column, which
		 ' gets 0, from a filled one, which is kept.
		 Dim varNivelEnsino As Integer? = GetColumnValue(Of Integer?)(Columns.NivelEnsino)
			If Not value Then
				SetColumnValue(Columns.NivelEnsino, Nothing)
			ElseIf value And Not varNivelEnsino.HasValue Then
				SetColumnValue(Columns.NivelEnsino, 0)
			End If
		End Set
	End Property
	
	<XmlAttribute("Nivel3")> _
	Public Property Nivel3 As String
		Get
			Return GetColumnValue(Of String)(Columns.Nivel3)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel3, value)
		End Set
	End Property
	
	<XmlAttribute("CodNivel3")> _
	Public Property CodNivel3 As String
		Get
			Return GetColumnValue(Of String)(Columns.CodNivel3)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel3, value)
		End Set
	End Property
	
	''' <summary>
	''' Same null-to-0 mapping as NivelEnsino: a stored IdEscola of 0 and a null one both read back
	''' as 0.
	''' </summary>
	<XmlAttribute("IdEscola")> _
	Public Property IdEscola As Integer
		Get
			Dim varIdEscola As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
			If varIdEscola.HasValue Then
				return varIdEscola.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.IdEscola, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property IdEscolaHasValue() As Boolean
		Get
			If GetColumnValue(Of Integer?)(Columns.IdEscola).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varIdEscola As Integer? = GetColumnValue(Of Integer?)(Columns.IdEscola)
			If Not value Then
				SetColumnValue(Columns.IdEscola, Nothing)
			ElseIf value And Not varIdEscola.HasValue Then
				SetColumnValue(Columns.IdEscola, 0)
			End If
		End Set
	End Property
	
	<XmlAttribute("Nivel4")> _
	Public Property Nivel4 As String
		Get
			Return GetColumnValue(Of String)(Columns.Nivel4)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel4, value)
		End Set
	End Property
	
	<XmlAttribute("CodNivel4")> _
	Public Property CodNivel4 As String
		Get
			Return GetColumnValue(Of String)(Columns.CodNivel4)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel4, value)
		End Set
	End Property
	
	<XmlAttribute("Nivel5")> _
	Public Property Nivel5 As String
		Get
			Return GetColumnValue(Of String)(Columns.Nivel5)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Nivel5, value)
		End Set
	End Property
	
	<XmlAttribute("CodNivel5")> _
	Public Property CodNivel5 As String
		Get
			Return GetColumnValue(Of String)(Columns.CodNivel5)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodNivel5, value)
		End Set
	End Property
	
	''' <summary>
	''' The six-character limit from the schema is not checked here, so any length is accepted into
	''' the row.
	''' </summary>
	<XmlAttribute("TipoCusto")> _
	Public Property TipoCusto As String
		Get
			Return GetColumnValue(Of String)(Columns.TipoCusto)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.TipoCusto, value)
		End Set
	End Property
	
	<XmlAttribute("TipoEnsino")> _
	Public Property TipoEnsino As String
		Get
			Return GetColumnValue(Of String)(Columns.TipoEnsino)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.TipoEnsino, value)
		End Set
	End Property
	
	<XmlAttribute("CodigoEscola")> _
	Public Property CodigoEscola As String
		Get
			Return GetColumnValue(Of String)(Columns.CodigoEscola)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodigoEscola, value)
		End Set
	End Property
	
	''' <summary>
	''' Null reads as 0 here too, so 0 and null look the same through this property.
	''' FK_InventarioHasValue tells them apart.
	''' </summary>
	<XmlAttribute("FK_Inventario")> _
	Public Property FK_Inventario As Integer
		Get
			Dim varFK_Inventario As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Inventario)
			If varFK_Inventario.HasValue Then
				return varFK_Inventario.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.FK_Inventario, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property FK_InventarioHasValue() As Boolean
		Get
			If GetColumnValue(Of Integer?)(Columns.FK_Inventario).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varFK_Inventario As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Inventario)
			If Not value Then
				SetColumnValue(Columns.FK_Inventario, Nothing)
			ElseIf value And Not varFK_Inventario.HasValue Then
				SetColumnValue(Columns.FK_Inventario, 0)
			End If
		End Set
	End Property
	
	''' <summary>
	''' Ano and AnoLetivo are separate columns with the same null-to-0 handling, and setting one
	''' does not touch the other.
	''' </summary>
	<XmlAttribute("Ano")> _
	Public Property Ano As Integer
		Get
			Dim varAno As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
			If varAno.HasValue Then
				return varAno.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Ano, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property AnoHasValue() As Boolean
		Get
			If GetColumnValue(Of Integer?)(Columns.Ano).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varAno As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
			If Not value Then
				SetColumnValue(Columns.Ano, Nothing)
			ElseIf value And Not varAno.HasValue Then
				SetColumnValue(Columns.Ano, 0)
			End If
		End Set
	End Property
	
	''' <summary>
	''' Double fallback: a null Valor reads as 0.0, so summing Valor over many rows counts null
	''' amounts as zero.
	''' </summary>
	<XmlAttribute("Valor")> _
	Public Property Valor As Double
		Get
			Dim varValor As Double? = GetColumnValue(Of Double?)(Columns.Valor)
			If varValor.HasValue Then
				return varValor.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Valor, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property ValorHasValue() As Boolean
		Get
			If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varValor As Double? = GetColumnValue(Of Double?)(Columns.Valor)
			If Not value Then
				SetColumnValue(Columns.Valor, Nothing)
			ElseIf value And Not varValor.HasValue Then
				SetColumnValue(Columns.Valor, 0)
			End If
		End Set
	End Property
	
	''' <summary>
	''' No scaling or range check is applied, so the value stored is exactly the value given.
	''' </summary>
	<XmlAttribute("Percentagem")> _
	Public Property Percentagem As Double
		Get
			Dim varPercentagem As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
			If varPercentagem.HasValue Then
				return varPercentagem.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Percentagem, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property PercentagemHasValue() As Boolean
		Get
			If GetColumnValue(Of Double?)(Columns.Percentagem).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varPercentagem As Double? = GetColumnValue(Of Double?)(Columns.Percentagem)
			If Not value Then
				SetColumnValue(Columns.Percentagem, Nothing)
			ElseIf value And Not varPercentagem.HasValue Then
				SetColumnValue(Columns.Percentagem, 0)
			End If
		End Set
	End Property
	
	''' <summary>
	''' Dates use 1900-01-01 as the null fallback, both in this getter and when CreatedOnHasValue is
	''' set True on an empty column. A read of 1900-01-01 may therefore mean null or a real stored
	''' date of that day.
	''' </summary>
	<XmlAttribute("CreatedOn")> _
	Public Property CreatedOn As DateTime
		Get
			Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
			If varCreatedOn.HasValue Then
				return varCreatedOn.Value
			Else
				return New DateTime(1900, 1,1)
			End If
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
	
	''' <summary>
	''' Follows the HasValue pattern with the date fallback: setting True on a null CreatedOn stores
	''' 1900-01-01, not the current time.
	''' </summary>
	<XmlIgnore()> _
	Public Property CreatedOnHasValue() As Boolean
		Get
			If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varCreatedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
			If Not value Then
				SetColumnValue(Columns.CreatedOn, Nothing)
			ElseIf value And Not varCreatedOn.HasValue Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1,1))
			End If
		End Set
	End Property
	
	''' <summary>
	''' CreatedBy, ModifiedBy and DeletedBy are plain nullable strings. Insert and Update copy them
	''' from their own arguments.
	''' </summary>
	<XmlAttribute("CreatedBy")> _
	Public Property CreatedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
	
	''' <summary>
	''' Same 1900-01-01 fallback as CreatedOn.
	''' </summary>
	<XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn As DateTime
		Get
			Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
			If varModifiedOn.HasValue Then
				return varModifiedOn.Value
			Else
				return New DateTime(1900, 1,1)
			End If
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property ModifiedOnHasValue() As Boolean
		Get
			If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varModifiedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
			If Not value Then
				SetColumnValue(Columns.ModifiedOn, Nothing)
			ElseIf value And Not varModifiedOn.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1,1))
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
	
	''' <summary>
	''' A row with no deletion date reads DeletedOn as 1900-01-01. To test whether a date was
	''' recorded, check DeletedOnHasValue rather than comparing against a default.
	''' </summary>
	<XmlAttribute("DeletedOn")> _
	Public Property DeletedOn As DateTime
		Get
			Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
			If varDeletedOn.HasValue Then
				return varDeletedOn.Value
			Else
				return New DateTime(1900, 1,1)
			End If
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.DeletedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property DeletedOnHasValue() As Boolean
		Get
			If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varDeletedOn As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
			If Not value Then
				SetColumnValue(Columns.DeletedOn, Nothing)
			ElseIf value And Not varDeletedOn.HasValue Then
				SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1,1))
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
	
	''' <summary>
	''' Last nullable integer, with the same null-to-0 mapping as Ano.
	''' </summary>
	<XmlAttribute("AnoLetivo")> _
	Public Property AnoLetivo As Integer
		Get
			Dim varAnoLetivo As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
			If varAnoLetivo.HasValue Then
				return varAnoLetivo.Value
			Else
				return 0
			End If
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.AnoLetivo, value)
		End Set
	End Property
	
	''' <summary>
	''' Setting True on a null AnoLetivo stores 0, not a year.
	''' </summary>
	<XmlIgnore()> _
	Public Property AnoLetivoHasValue() As Boolean
		Get
			If GetColumnValue(Of Integer?)(Columns.AnoLetivo).HasValue Then
				return True
			Else
				return False
			End If
		End Get
		Set(ByVal value As Boolean)
		 Dim varAnoLetivo As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
			If Not value Then
				SetColumnValue(Columns.AnoLetivo, Nothing)
			ElseIf value And Not varAnoLetivo.HasValue Then
				SetColumnValue(Columns.AnoLetivo, 0)
			End If
		End Set
	End Property
	
	#End Region
	
	
	#Region "Typed Columns"
	
	''' <summary>
	''' Typed column accessors return schema metadata by position, not by name. Each index must
	''' match the order in which GetTableSchema adds columns, starting with PK_CentroCustos at 0.
	''' </summary>
	Public Shared ReadOnly Property PK_CentroCustosColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
	End Property
	
	Public Shared ReadOnly Property Nivel1Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodNivel1Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property
	
	Public Shared ReadOnly Property Nivel2Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodNivel2Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property
	
	Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
	End Property
	
	Public Shared ReadOnly Property Nivel3Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodNivel3Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
	End Property
	
	Public Shared ReadOnly Property IdEscolaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
	End Property
	
	''' <summary>
	''' Index 9: Nivel4 follows IdEscola (8) in the add order, not Nivel3, so these positions do not
	''' track the level numbers.
	''' </summary>
	Public Shared ReadOnly Property Nivel4Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodNivel4Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
	End Property
	
	Public Shared ReadOnly Property Nivel5Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodNivel5Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(12)
		End Get
	End Property
	
	Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(13)
		End Get
	End Property
	
	Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(14)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(15)
		End Get
	End Property
	
	''' <summary>
	''' FK_Inventario, Ano, Valor and Percentagem occupy indexes 16 to 19, directly after
	''' CodigoEscola at 15.
	''' </summary>
	Public Shared ReadOnly Property FK_InventarioColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(16)
		End Get
	End Property
	
	Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(17)
		End Get
	End Property
	
	Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(18)
		End Get
	End Property
	
	Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(19)
		End Get
	End Property
	
	''' <summary>
	''' The audit columns run from 20 (CreatedOn) to 25 (DeletedBy).
	''' </summary>
	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(20)
		End Get
	End Property
	
	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(21)
		End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(22)
		End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(23)
		End Get
	End Property
	
	Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(24)
		End Get
	End Property
	
	Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(25)
		End Get
	End Property
	
	''' <summary>
	''' 26 is the last index; a column appended to the schema would take 27.
	''' </summary>
	Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(26)
		End Get
	End Property
	
	#End Region
	
	
	#Region "Methods"
	
	
	''' <summary>
	''' Inserts one row from positional arguments in schema order, minus the auto-increment key.
	''' Every numeric and date setter stores a non-null value, so those columns always land as
	''' values: an Ano of 0 is saved as 0, not null. Only string columns can be left null here, by
	''' passing Nothing.
	''' </summary>
	Public Shared Sub Insert(ByVal varNivel1 As String,ByVal varCodNivel1 As String,ByVal varNivel2 As String,ByVal varCodNivel2 As String,ByVal varNivelEnsino As Integer,ByVal varNivel3 As String,ByVal varCodNivel3 As String,ByVal varIdEscola As Integer,ByVal varNivel4 As String,ByVal varCodNivel4 As String,ByVal varNivel5 As String,ByVal varCodNivel5 As String,ByVal varTipoCusto As String,ByVal varTipoEnsino As String,ByVal varCodigoEscola As String,ByVal varFK_Inventario As Integer,ByVal varAno As Integer,ByVal varValor As Double,ByVal varPercentagem As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String,ByVal varAnoLetivo As Integer)
		' The parameterless constructor marks the object new, so Save below takes the insert path
		' and the database assigns PK_CentroCustos.
		Dim item As New I_CentroCustos()
		
		item.Nivel1 = varNivel1
		
		item.CodNivel1 = varCodNivel1
		
		item.Nivel2 = varNivel2
		
		item.CodNivel2 = varCodNivel2
		
		item.NivelEnsino = varNivelEnsino
		
		item.Nivel3 = varNivel3
		
		item.CodNivel3 = varCodNivel3
		
		item.IdEscola = varIdEscola
		
		item.Nivel4 = varNivel4
		
		item.CodNivel4 = varCodNivel4
		
		item.Nivel5 = varNivel5
		
		item.CodNivel5 = varCodNivel5
		
		item.TipoCusto = varTipoCusto
		
		item.TipoEnsino = varTipoEnsino
		
		item.CodigoEscola = varCodigoEscola
		
		item.FK_Inventario = varFK_Inventario
		
		item.Ano = varAno
		
		item.Valor = varValor
		
		item.Percentagem = varPercentagem
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
		item.AnoLetivo = varAnoLetivo
		
	' The user name handed to Save comes from the web request's user when a request context
	' exists. Otherwise it comes from the current thread's principal, so callers outside a web
	' request still supply a name.
	If (System.Web.HttpContext.Current IsNot Nothing) Then
		item.Save(System.Web.HttpContext.Current.User.Identity.Name)
	Else
		item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
	End If
	End Sub
	
	 
	''' <summary>
	''' Overwrites the row identified by varPK_CentroCustos with every argument. The object is built
	''' empty rather than loaded, so no current database value survives: each column, audit fields
	''' included, takes the argument given. For example, passing 0 for Ano replaces a stored 2019
	''' with 0.
	''' </summary>
	Public Shared Sub Update(ByVal varPK_CentroCustos As Integer,ByVal varNivel1 As String,ByVal varCodNivel1 As String,ByVal varNivel2 As String,ByVal varCodNivel2 As String,ByVal varNivelEnsino As Integer,ByVal varNivel3 As String,ByVal varCodNivel3 As String,ByVal varIdEscola As Integer,ByVal varNivel4 As String,ByVal varCodNivel4 As String,ByVal varNivel5 As String,ByVal varCodNivel5 As String,ByVal varTipoCusto As String,ByVal varTipoEnsino As String,ByVal varCodigoEscola As String,ByVal varFK_Inventario As Integer,ByVal varAno As Integer,ByVal varValor As Double,ByVal varPercentagem As Double,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String,ByVal varAnoLetivo As Integer)
		Dim item As New I_CentroCustos()
		
		item.PK_CentroCustos = varPK_CentroCustos
		
		item.Nivel1 = varNivel1
		
		item.CodNivel1 = varCodNivel1
		
		item.Nivel2 = varNivel2
		
		item.CodNivel2 = varCodNivel2
		
		item.NivelEnsino = varNivelEnsino
		
		item.Nivel3 = varNivel3
		
		item.CodNivel3 = varCodNivel3
		
		item.IdEscola = varIdEscola
		
		item.Nivel4 = varNivel4
		
		item.CodNivel4 = varCodNivel4
		
		item.Nivel5 = varNivel5
		
		item.CodNivel5 = varCodNivel5
		
		item.TipoCusto = varTipoCusto
		
		item.TipoEnsino = varTipoEnsino
		
		item.CodigoEscola = varCodigoEscola
		
		item.FK_Inventario = varFK_Inventario
		
		item.Ano = varAno
		
		item.Valor = varValor
		
		item.Percentagem = varPercentagem
		
		item.CreatedOn = varCreatedOn
		
		item.CreatedBy = varCreatedBy
		
		item.ModifiedOn = varModifiedOn
		
		item.ModifiedBy = varModifiedBy
		
		item.DeletedOn = varDeletedOn
		
		item.DeletedBy = varDeletedBy
		
		item.AnoLetivo = varAnoLetivo
		
	   ' Clearing IsNew on a freshly constructed object turns Save into an update keyed on
	   ' PK_CentroCustos. Without this line, Save would take the insert path.
	   item.IsNew = false
	' Same user-name selection as in Insert: the web request's user first, the thread principal
	' otherwise.
	If (System.Web.HttpContext.Current IsNot Nothing) Then
		item.Save(System.Web.HttpContext.Current.User.Identity.Name)
	Else
		item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
	End If
	End Sub
	
	#End Region
	
End Class
End Namespace
