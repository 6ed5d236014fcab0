' Maps one row of the dbo.I_Configuracao table, reached through the "Inventario" data provider,
' onto a SubSonic ActiveRecord object. The shared table schema, built once in GetTableSchema, is
' the centre of the class. Constructors and the Schema property trigger that build. The typed
' properties read and write values keyed by the names in the Columns structure. The typed column
' accessors pick schema columns by their position in that build. Nullable numeric and date columns
' get a plain-typed property that substitutes a fallback value for null, plus a companion HasValue
' flag. The shared Insert and Update methods fill every column from their arguments and save under
' the current user's name.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Threading
Imports System.Xml.Serialization
#End Region
Namespace DAL
''' <summary>
''' ActiveRecord class for the I_Configuracao table.
''' </summary>
<Serializable()> _
Public Class I_Configuracao
    Inherits ActiveRecord(Of I_Configuracao)
#Region ".ctors and Default Settings"
	
	''' <summary>
	''' Creates an unsaved record. The schema is built first, so the defaults and the new-state flag
	''' apply to a class whose columns are already known. MarkNew marks the record as new for a
	''' later Save.
	''' </summary>
	Public Sub New()
		SetSQLProps()
		InitSetDefaults()
		MarkNew()
	End Sub
	

	''' <summary>
	''' Variant that skips SetDefaults. When useDatabaseDefaults is True it calls ForceDefaults
	''' instead. When it is False the record gets neither set of defaults and is only marked new.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
		SetSQLProps()
		If useDatabaseDefaults Then
			ForceDefaults()
		End if
		MarkNew()
    End Sub
	
	''' <summary>
	''' The single place where the parameterless and loading constructors apply SetDefaults.
	''' </summary>
	Private Sub InitSetDefaults()
		SetDefaults()
	End Sub
	
	''' <summary>
	''' Loads an existing row whose primary key, Pk_Configuaracao, equals keyID. Defaults are
	''' applied before the load, and unlike the parameterless constructor there is no MarkNew call
	''' here.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByKey(keyID)
	End Sub
		 
	''' <summary>
	''' Loads the record by matching columnName against columnValue. Passing one of the Columns
	''' names, such as Columns.CodEscola, keeps the name identical to the schema's ColumnName.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByParam(columnName,columnValue)
	End Sub
		
	''' <summary>
	''' Shared entry point used by every constructor and by Schema. It only delegates, so the
	''' one-time guard lives in GetTableSchema.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
	
#End Region
	
#Region "Schema and Query Accessor"
	''' <summary>
	''' Returns the cached table schema and builds it on first access. This lets shared members such
	''' as CreateQuery and the typed column accessors work before any instance exists.
	''' </summary>
	Public Shared ReadOnly Property Schema() As TableSchema.Table
		Get
			' BaseSchema stays Nothing until GetTableSchema assigns it, so this check starts the
			' build on first use.
			If BaseSchema Is Nothing Then
				SetSQLProps()
			End If
			Return BaseSchema
		End Get
	End Property
	
	''' <summary>
	''' Builds the column list once. The IsSchemaInitialized check makes repeat calls return
	''' immediately, and the finished table is kept in BaseSchema and registered with the
	''' "Inventario" provider.
	''' </summary>
	Private Shared Sub GetTableSchema()
		If (Not IsSchemaInitialized) Then
			'Schema declaration
			Dim schema As TableSchema.Table = New TableSchema.Table("I_Configuracao", TableType.Table, DataService.GetInstance("Inventario"))
			schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
			'Columns
			
			Dim colvarPk_Configuaracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarPk_Configuaracao.ColumnName = "Pk_Configuaracao"
			colvarPk_Configuaracao.DataType = DbType.Int32
			colvarPk_Configuaracao.MaxLength = 0
			' The database assigns this identity key, which is why Insert takes no key argument.
			' Update must supply it to target an existing row.
			colvarPk_Configuaracao.AutoIncrement = true
			colvarPk_Configuaracao.IsNullable = false
			colvarPk_Configuaracao.IsPrimaryKey = true
			colvarPk_Configuaracao.IsForeignKey = false
			colvarPk_Configuaracao.IsReadOnly = false
			
			schema.Columns.Add(colvarPk_Configuaracao)
			
			Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarNomeEscola.ColumnName = "NomeEscola"
			' AnsiString maps to non-Unicode character data with a width of 250. The Unicode
			' String type is used instead from Morada to EMail.
			colvarNomeEscola.DataType = DbType.AnsiString
			colvarNomeEscola.MaxLength = 250
			colvarNomeEscola.AutoIncrement = false
			colvarNomeEscola.IsNullable = true
			colvarNomeEscola.IsPrimaryKey = false
			colvarNomeEscola.IsForeignKey = false
			colvarNomeEscola.IsReadOnly = false
			
			schema.Columns.Add(colvarNomeEscola)
			
			Dim colvarCodEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCodEscola.ColumnName = "CodEscola"
			colvarCodEscola.DataType = DbType.AnsiString
			colvarCodEscola.MaxLength = 250
			colvarCodEscola.AutoIncrement = false
			colvarCodEscola.IsNullable = true
			colvarCodEscola.IsPrimaryKey = false
			colvarCodEscola.IsForeignKey = false
			colvarCodEscola.IsReadOnly = false
			
			schema.Columns.Add(colvarCodEscola)
			
			Dim colvarDirector As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarDirector.ColumnName = "Director"
			colvarDirector.DataType = DbType.AnsiString
			colvarDirector.MaxLength = 250
			colvarDirector.AutoIncrement = false
			colvarDirector.IsNullable = true
			colvarDirector.IsPrimaryKey = false
			colvarDirector.IsForeignKey = false
			colvarDirector.IsReadOnly = false
			
			schema.Columns.Add(colvarDirector)
			
			Dim colvarCoordenadorTecnico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCoordenadorTecnico.ColumnName = "CoordenadorTecnico"
			colvarCoordenadorTecnico.DataType = DbType.AnsiString
			colvarCoordenadorTecnico.MaxLength = 250
			colvarCoordenadorTecnico.AutoIncrement = false
			colvarCoordenadorTecnico.IsNullable = true
			colvarCoordenadorTecnico.IsPrimaryKey = false
			colvarCoordenadorTecnico.IsForeignKey = false
			colvarCoordenadorTecnico.IsReadOnly = false
			
			schema.Columns.Add(colvarCoordenadorTecnico)
			
			Dim colvarIndice100 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarIndice100.ColumnName = "Indice100"
			' Double column. MaxLength is 0, as for every fixed-size type in this schema. It is
			' nullable, hence the Indice100HasValue property further down.
			colvarIndice100.DataType = DbType.Double
			colvarIndice100.MaxLength = 0
			colvarIndice100.AutoIncrement = false
			colvarIndice100.IsNullable = true
			colvarIndice100.IsPrimaryKey = false
			colvarIndice100.IsForeignKey = false
			colvarIndice100.IsReadOnly = false
			
			schema.Columns.Add(colvarIndice100)
			
			Dim colvarFk_Ano As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			' Despite the prefix, IsForeignKey is False, so the schema records no relationship for
			' this column.
			colvarFk_Ano.ColumnName = "Fk_Ano"
			colvarFk_Ano.DataType = DbType.Int32
			colvarFk_Ano.MaxLength = 0
			colvarFk_Ano.AutoIncrement = false
			colvarFk_Ano.IsNullable = true
			colvarFk_Ano.IsPrimaryKey = false
			colvarFk_Ano.IsForeignKey = false
			colvarFk_Ano.IsReadOnly = false
			
			schema.Columns.Add(colvarFk_Ano)
			
			Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			' CreatedOn and ModifiedOn are nullable DateTime columns. Their properties return the
			' fallback DateTime built from (1900,1,1) when the column is null.
			colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = false
			colvarCreatedOn.IsNullable = true
			colvarCreatedOn.IsPrimaryKey = false
			colvarCreatedOn.IsForeignKey = false
			colvarCreatedOn.IsReadOnly = false
			
			schema.Columns.Add(colvarCreatedOn)
			
			Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCreatedBy.ColumnName = "CreatedBy"
			colvarCreatedBy.DataType = DbType.AnsiString
			' CreatedBy and ModifiedBy are capped at 50 non-Unicode characters, narrower than the
			' 250 of the name fields.
			colvarCreatedBy.MaxLength = 50
			colvarCreatedBy.AutoIncrement = false
			colvarCreatedBy.IsNullable = true
			colvarCreatedBy.IsPrimaryKey = false
			colvarCreatedBy.IsForeignKey = false
			colvarCreatedBy.IsReadOnly = false
			
			schema.Columns.Add(colvarCreatedBy)
			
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
			
			Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarModifiedBy.ColumnName = "ModifiedBy"
			colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 50
			colvarModifiedBy.AutoIncrement = false
			colvarModifiedBy.IsNullable = true
			colvarModifiedBy.IsPrimaryKey = false
			colvarModifiedBy.IsForeignKey = false
			colvarModifiedBy.IsReadOnly = false
			
			schema.Columns.Add(colvarModifiedBy)
			
			Dim colvarMorada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarMorada.ColumnName = "Morada"
			' Morada, Telefone, FAX and EMail use String, the Unicode counterpart of AnsiString,
			' and are still capped at 250.
			colvarMorada.DataType = DbType.String
			colvarMorada.MaxLength = 250
			colvarMorada.AutoIncrement = false
			colvarMorada.IsNullable = true
			colvarMorada.IsPrimaryKey = false
			colvarMorada.IsForeignKey = false
			colvarMorada.IsReadOnly = false
			
			schema.Columns.Add(colvarMorada)
			
			Dim colvarTelefone As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarTelefone.ColumnName = "Telefone"
			colvarTelefone.DataType = DbType.String
			colvarTelefone.MaxLength = 250
			colvarTelefone.AutoIncrement = false
			colvarTelefone.IsNullable = true
			colvarTelefone.IsPrimaryKey = false
			colvarTelefone.IsForeignKey = false
			colvarTelefone.IsReadOnly = false
			
			schema.Columns.Add(colvarTelefone)
			
			Dim colvarFAX As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarFAX.ColumnName = "FAX"
			colvarFAX.DataType = DbType.String
			colvarFAX.MaxLength = 250
			colvarFAX.AutoIncrement = false
			colvarFAX.IsNullable = true
			colvarFAX.IsPrimaryKey = false
			colvarFAX.IsForeignKey = false
			colvarFAX.IsReadOnly = false
			
			schema.Columns.Add(colvarFAX)
			
			Dim colvarEMail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarEMail.ColumnName = "EMail"
			colvarEMail.DataType = DbType.String
			colvarEMail.MaxLength = 250
			colvarEMail.AutoIncrement = false
			colvarEMail.IsNullable = true
			colvarEMail.IsPrimaryKey = false
			colvarEMail.IsForeignKey = false
			colvarEMail.IsReadOnly = false
			
			schema.Columns.Add(colvarEMail)
			
			Dim colvarCO1 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCO1.ColumnName = "CO1"
			colvarCO1.DataType = DbType.AnsiString
			' The CO columns are very short: 2 characters for CO1, CO3, CO4 and CO5, and 1 for
			' CO2.
			colvarCO1.MaxLength = 2
			colvarCO1.AutoIncrement = false
			colvarCO1.IsNullable = true
			colvarCO1.IsPrimaryKey = false
			colvarCO1.IsForeignKey = false
			colvarCO1.IsReadOnly = false
			
			schema.Columns.Add(colvarCO1)
			
			Dim colvarCO2 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCO2.ColumnName = "CO2"
			colvarCO2.DataType = DbType.AnsiString
			colvarCO2.MaxLength = 1
			colvarCO2.AutoIncrement = false
			colvarCO2.IsNullable = true
			colvarCO2.IsPrimaryKey = false
			colvarCO2.IsForeignKey = false
			colvarCO2.IsReadOnly = false
			
			schema.Columns.Add(colvarCO2)
			
			Dim colvarCO3 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCO3.ColumnName = "CO3"
			colvarCO3.DataType = DbType.AnsiString
			colvarCO3.MaxLength = 2
			colvarCO3.AutoIncrement = false
			colvarCO3.IsNullable = true
			colvarCO3.IsPrimaryKey = false
			colvarCO3.IsForeignKey = false
			colvarCO3.IsReadOnly = false
			
			schema.Columns.Add(colvarCO3)
			
			Dim colvarCO4 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCO4.ColumnName = "CO4"
			colvarCO4.DataType = DbType.AnsiString
			colvarCO4.MaxLength = 2
			colvarCO4.AutoIncrement = false
			colvarCO4.IsNullable = true
			colvarCO4.IsPrimaryKey = false
			colvarCO4.IsForeignKey = false
			colvarCO4.IsReadOnly = false
			
			schema.Columns.Add(colvarCO4)
			
			Dim colvarCO5 As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarCO5.ColumnName = "CO5"
			colvarCO5.DataType = DbType.AnsiString
			colvarCO5.MaxLength = 2
			colvarCO5.AutoIncrement = false
			colvarCO5.IsNullable = true
			colvarCO5.IsPrimaryKey = false
			colvarCO5.IsForeignKey = false
			colvarCO5.IsReadOnly = false
			
			schema.Columns.Add(colvarCO5)
			
			Dim colvarEPointContab As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarEPointContab.ColumnName = "EPointContab"
			colvarEPointContab.DataType = DbType.AnsiString
			colvarEPointContab.MaxLength = 255
			colvarEPointContab.AutoIncrement = false
			colvarEPointContab.IsNullable = true
			colvarEPointContab.IsPrimaryKey = false
			colvarEPointContab.IsForeignKey = false
			colvarEPointContab.IsReadOnly = false
			
			schema.Columns.Add(colvarEPointContab)
			
			Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarAnoLetivo.ColumnName = "AnoLetivo"
			colvarAnoLetivo.DataType = DbType.Int32
			colvarAnoLetivo.MaxLength = 0
			colvarAnoLetivo.AutoIncrement = false
			colvarAnoLetivo.IsNullable = true
			colvarAnoLetivo.IsPrimaryKey = false
			colvarAnoLetivo.IsForeignKey = false
			colvarAnoLetivo.IsReadOnly = false
			
			schema.Columns.Add(colvarAnoLetivo)
			
			Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
			colvarNIF.ColumnName = "NIF"
			colvarNIF.DataType = DbType.AnsiString
			' NIF is the last column added, at index 22, and is limited to 15 non-Unicode
			' characters.
			colvarNIF.MaxLength = 15
			colvarNIF.AutoIncrement = false
			colvarNIF.IsNullable = true
			colvarNIF.IsPrimaryKey = false
			colvarNIF.IsForeignKey = false
			colvarNIF.IsReadOnly = false
			
			schema.Columns.Add(colvarNIF)
			
			' Assigned before registration so that the Schema property sees a built table from
			' here on.
			BaseSchema = schema
			'add this schema to the provider
			'so we can query it later
			DataService.Providers("Inventario").AddSchema("I_Configuracao",schema)
		End If
	End Sub
	
#Region "Query Accessor"
	''' <summary>
	''' Starts a SubSonic Query over this table. Going through Schema ensures the columns are built
	''' first.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region
	
#End Region
	
#Region "Props"
	
	''' <summary>
	''' XmlAttribute makes each property serialize as an attribute named after its column. Getters
	''' and setters pass the matching Columns name, which must equal the ColumnName given in
	''' GetTableSchema.
	''' </summary>
	<XmlAttribute("Pk_Configuaracao")> _
	Public Property Pk_Configuaracao As Integer
		Get
			Return GetColumnValue(Of Integer)(Columns.Pk_Configuaracao)
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Pk_Configuaracao, value)
		End Set
	End Property
		
	<XmlAttribute("NomeEscola")> _
	Public Property NomeEscola As String
		Get
			' String columns have no HasValue companion; the getter passes whatever GetColumnValue
			' returns straight through.
			Return GetColumnValue(Of String)(Columns.NomeEscola)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.NomeEscola, value)
		End Set
	End Property
		
	<XmlAttribute("CodEscola")> _
	Public Property CodEscola As String
		Get
			Return GetColumnValue(Of String)(Columns.CodEscola)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CodEscola, value)
		End Set
	End Property
		
	<XmlAttribute("Director")> _
	Public Property Director As String
		Get
			Return GetColumnValue(Of String)(Columns.Director)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Director, value)
		End Set
	End Property
		
	<XmlAttribute("CoordenadorTecnico")> _
	Public Property CoordenadorTecnico As String
		Get
			Return GetColumnValue(Of String)(Columns.CoordenadorTecnico)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CoordenadorTecnico, value)
		End Set
	End Property
		
	<XmlAttribute("Indice100")> _
	Public Property Indice100 As Double
		Get
			' Reads the column as Nullable(Of Double) and maps null to 0. A stored 0 and a missing
			' value therefore look the same here; Indice100HasValue tells them apart.
			Dim ret as Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Indice100)  
			If Not ret.HasValue Then
				Return 0
			Else
				Return ret.Value
			End If 
		End Get
		Set(ByVal value As Double)
			SetColumnValue(Columns.Indice100, value)
		End Set
	End Property
	
	''' <summary>
	''' Not serialized. The getter reports whether Indice100 holds a value. Setting False writes
	''' Nothing to clear the column. Setting True writes 0 only when the column is currently null,
	''' so an existing value such as 12.5 is left untouched.
	''' </summary>
	<XmlIgnore()> _
	Public Property Indice100HasValue As Boolean
		Get
		Dim ret as Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Indice100)
			If ret.HasValue Then Return True
			Return False
		End Get
		Set(ByVal value As Boolean)
			Dim ret as Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Indice100)
			If Not value Then
				SetColumnValue(Columns.Indice100,Nothing)
			ElseIf Value And Not ret.HasValue Then
				SetColumnValue(Columns.Indice100, 0)
			End If 
		End Set
	End Property
		
	<XmlAttribute("Fk_Ano")> _
	Public Property Fk_Ano As Integer
		Get
			' Same null-to-0 mapping as Indice100, so Fk_Ano reads 0 both for a null and for a
			' stored 0.
			Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)  
			If Not ret.HasValue Then
				Return 0
			Else
				Return ret.Value
			End If 
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.Fk_Ano, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property Fk_AnoHasValue As Boolean
		Get
		Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)
			If ret.HasValue Then Return True
			Return False
		End Get
		Set(ByVal value As Boolean)
			' Trace: with the column null, setting Fk_AnoHasValue to True writes 0, after which
			' Fk_Ano returns 0 and Fk_AnoHasValue returns True. Setting False then writes Nothing,
			' and the two read 0 and False again.
			Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Ano)
			If Not value Then
				SetColumnValue(Columns.Fk_Ano,Nothing)
			ElseIf Value And Not ret.HasValue Then
				SetColumnValue(Columns.Fk_Ano, 0)
			End If 
		End Set
	End Property
		
	<XmlAttribute("CreatedOn")> _
	Public Property CreatedOn As DateTime
		Get
			' A null date comes back as the DateTime built from (1900,1,1), not DateTime.MinValue.
			' Code testing for "no date" must compare with that value or use CreatedOnHasValue.
			Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)  
			If Not ret.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return ret.Value
			End If 
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property CreatedOnHasValue As Boolean
		Get
		Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If ret.HasValue Then Return True
			Return False
		End Get
		Set(ByVal value As Boolean)
			Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not value Then
				SetColumnValue(Columns.CreatedOn,Nothing)
			ElseIf Value And Not ret.HasValue Then
				' Marking CreatedOn as present while it is null stores the same fallback the
				' getter already returns for null. The visible CreatedOn value does not change,
				' but CreatedOnHasValue turns True and the column is no longer null.
				SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
			End If 
		End Set
	End Property
		
	<XmlAttribute("CreatedBy")> _
	Public Property CreatedBy As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
	End Property
		
	<XmlAttribute("ModifiedOn")> _
	Public Property ModifiedOn As DateTime
		Get
			' Same null fallback as CreatedOn.
			Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)  
			If Not ret.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return ret.Value
			End If 
		End Get
		Set(ByVal value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property ModifiedOnHasValue As Boolean
		Get
		Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If ret.HasValue Then Return True
			Return False
		End Get
		Set(ByVal value As Boolean)
			' Mirrors CreatedOnHasValue. False clears the column; True fills a null with the
			' fallback date and leaves an existing date alone.
			Dim ret as Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not value Then
				SetColumnValue(Columns.ModifiedOn,Nothing)
			ElseIf Value And Not ret.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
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
		
	<XmlAttribute("Morada")> _
	Public Property Morada As String
		Get
			Return GetColumnValue(Of String)(Columns.Morada)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Morada, value)
		End Set
	End Property
		
	<XmlAttribute("Telefone")> _
	Public Property Telefone As String
		Get
			Return GetColumnValue(Of String)(Columns.Telefone)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.Telefone, value)
		End Set
	End Property
		
	<XmlAttribute("FAX")> _
	Public Property FAX As String
		Get
			Return GetColumnValue(Of String)(Columns.FAX)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.FAX, value)
		End Set
	End Property
		
	<XmlAttribute("EMail")> _
	Public Property EMail As String
		Get
			Return GetColumnValue(Of String)(Columns.EMail)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.EMail, value)
		End Set
	End Property
		
	<XmlAttribute("CO1")> _
	Public Property CO1 As String
		Get
			Return GetColumnValue(Of String)(Columns.CO1)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CO1, value)
		End Set
	End Property
		
	<XmlAttribute("CO2")> _
	Public Property CO2 As String
		Get
			Return GetColumnValue(Of String)(Columns.CO2)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CO2, value)
		End Set
	End Property
		
	<XmlAttribute("CO3")> _
	Public Property CO3 As String
		Get
			Return GetColumnValue(Of String)(Columns.CO3)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CO3, value)
		End Set
	End Property
		
	<XmlAttribute("CO4")> _
	Public Property CO4 As String
		Get
			Return GetColumnValue(Of String)(Columns.CO4)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CO4, value)
		End Set
	End Property
		
	<XmlAttribute("CO5")> _
	Public Property CO5 As String
		Get
			Return GetColumnValue(Of String)(Columns.CO5)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.CO5, value)
		End Set
	End Property
		
	<XmlAttribute("EPointContab")> _
	Public Property EPointContab As String
		Get
			Return GetColumnValue(Of String)(Columns.EPointContab)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.EPointContab, value)
		End Set
	End Property
		
	<XmlAttribute("AnoLetivo")> _
	Public Property AnoLetivo As Integer
		Get
			' A second nullable integer, separate from Fk_Ano; null reads as 0.
			Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)  
			If Not ret.HasValue Then
				Return 0
			Else
				Return ret.Value
			End If 
		End Get
		Set(ByVal value As Integer)
			SetColumnValue(Columns.AnoLetivo, value)
		End Set
	End Property
	
	<XmlIgnore()> _
	Public Property AnoLetivoHasValue As Boolean
		Get
		Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
			If ret.HasValue Then Return True
			Return False
		End Get
		Set(ByVal value As Boolean)
			' Same clear-or-fill rule as Fk_AnoHasValue.
			Dim ret as Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
			If Not value Then
				SetColumnValue(Columns.AnoLetivo,Nothing)
			ElseIf Value And Not ret.HasValue Then
				SetColumnValue(Columns.AnoLetivo, 0)
			End If 
		End Set
	End Property
		
	<XmlAttribute("NIF")> _
	Public Property NIF As String
		Get
			Return GetColumnValue(Of String)(Columns.NIF)
		End Get
		Set(ByVal value As String)
			SetColumnValue(Columns.NIF, value)
		End Set
	End Property
	
#End Region


#Region "Columns Struct"
	''' <summary>
	''' Shared string constants naming each column. The properties above pass these to
	''' GetColumnValue and SetColumnValue, so each value must stay identical to the ColumnName
	''' assigned in GetTableSchema.
	''' </summary>
	Public Structure Columns
		
		Dim x as Integer
		
		
        Public Shared Pk_Configuaracao As String = "Pk_Configuaracao"
		
		
        Public Shared NomeEscola As String = "NomeEscola"
		
		
        Public Shared CodEscola As String = "CodEscola"
		
		
        Public Shared Director As String = "Director"
		
		
        Public Shared CoordenadorTecnico As String = "CoordenadorTecnico"
		
		
        Public Shared Indice100 As String = "Indice100"
		
		
        Public Shared Fk_Ano As String = "Fk_Ano"
		
		
        Public Shared CreatedOn As String = "CreatedOn"
		
		
        Public Shared CreatedBy As String = "CreatedBy"
		
		
        Public Shared ModifiedOn As String = "ModifiedOn"
		
		
        Public Shared ModifiedBy As String = "ModifiedBy"
		
		
        Public Shared Morada As String = "Morada"
		
		
        Public Shared Telefone As String = "Telefone"
		
		
        Public Shared FAX As String = "FAX"
		
		
        Public Shared EMail As String = "EMail"
		
		
        Public Shared CO1 As String = "CO1"
		
		
        Public Shared CO2 As String = "CO2"
		
		
        Public Shared CO3 As String = "CO3"
		
		
        Public Shared CO4 As String = "CO4"
		
		
        Public Shared CO5 As String = "CO5"
		
		
        Public Shared EPointContab As String = "EPointContab"
		
		
        Public Shared AnoLetivo As String = "AnoLetivo"
		
		
        Public Shared NIF As String = "NIF"
		
		
	End Structure
#End Region
	
#Region "Shared Query Methods"
		
	''' <summary>
	''' Creates and saves a new row from the arguments. Every value-typed argument is written as
	''' given, so this method never leaves Indice100, Fk_Ano, AnoLetivo or the two dates null.
	''' Passing Nothing for an Integer argument, for example, arrives as 0 and stores 0.
	''' </summary>
	Public Shared Sub Insert( varNomeEscola As String,varCodEscola As String,varDirector As String,varCoordenadorTecnico As String,varIndice100 As Double,varFk_Ano As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varMorada As String,varTelefone As String,varFAX As String,varEMail As String,varCO1 As String,varCO2 As String,varCO3 As String,varCO4 As String,varCO5 As String,varEPointContab As String,varAnoLetivo As Integer,varNIF As String)
		' The parameterless constructor applies defaults and marks the record new, so the Save
		' below inserts.
		Dim item As New I_Configuracao()
		
        item.NomeEscola = varNomeEscola
		
        item.CodEscola = varCodEscola
		
        item.Director = varDirector
		
        item.CoordenadorTecnico = varCoordenadorTecnico
		
        item.Indice100 = varIndice100
		
        item.Fk_Ano = varFk_Ano
		
        item.CreatedOn = varCreatedOn
		
        item.CreatedBy = varCreatedBy
		
        item.ModifiedOn = varModifiedOn
		
        item.ModifiedBy = varModifiedBy
		
        item.Morada = varMorada
		
        item.Telefone = varTelefone
		
        item.FAX = varFAX
		
        item.EMail = varEMail
		
        item.CO1 = varCO1
		
        item.CO2 = varCO2
		
        item.CO3 = varCO3
		
        item.CO4 = varCO4
		
        item.CO5 = varCO5
		
        item.EPointContab = varEPointContab
		
        item.AnoLetivo = varAnoLetivo
		
        item.NIF = varNIF
		
	    ' The saving user name comes from the web request's user when running under ASP.NET.
	    ' Otherwise it comes from the thread's principal, for example in a desktop or background
	    ' process.
	    If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Thread.CurrentPrincipal.Identity.Name)
        End If
	End Sub
	
	
	''' <summary>
	''' Overwrites the row identified by varPk_Configuaracao with all the arguments, without reading
	''' the row first. Every column, including CreatedOn and CreatedBy, takes the passed value, so
	''' callers must resend any values they want kept.
	''' </summary>
	Public Shared Sub Update( varPk_Configuaracao As Integer,varNomeEscola As String,varCodEscola As String,varDirector As String,varCoordenadorTecnico As String,varIndice100 As Double,varFk_Ano As Integer,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varMorada As String,varTelefone As String,varFAX As String,varEMail As String,varCO1 As String,varCO2 As String,varCO3 As String,varCO4 As String,varCO5 As String,varEPointContab As String,varAnoLetivo As Integer,varNIF As String)
		Dim item As New I_Configuracao()
		
        item.Pk_Configuaracao = varPk_Configuaracao
		
        item.NomeEscola = varNomeEscola
		
        item.CodEscola = varCodEscola
		
        item.Director = varDirector
		
        item.CoordenadorTecnico = varCoordenadorTecnico
		
        item.Indice100 = varIndice100
		
        item.Fk_Ano = varFk_Ano
		
        item.CreatedOn = varCreatedOn
		
        item.CreatedBy = varCreatedBy
		
        item.ModifiedOn = varModifiedOn
		
        item.ModifiedBy = varModifiedBy
		
        item.Morada = varMorada
		
        item.Telefone = varTelefone
		
        item.FAX = varFAX
		
        item.EMail = varEMail
		
        item.CO1 = varCO1
		
        item.CO2 = varCO2
		
        item.CO3 = varCO3
		
        item.CO4 = varCO4
		
        item.CO5 = varCO5
		
        item.EPointContab = varEPointContab
		
        item.AnoLetivo = varAnoLetivo
		
        item.NIF = varNIF
		
	    ' The constructor marked the record new. Setting IsNew to False makes Save update the row
	    ' keyed by Pk_Configuaracao instead of inserting one.
	    item.IsNew = False
	    ' Same user-name selection as in Insert.
	    If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Thread.CurrentPrincipal.Identity.Name)
        End If
	End Sub
	
#End Region
	
#Region "Typed Columns"
	
	''' <summary>
	''' The typed accessors return schema columns by position, relying on the Add order in
	''' GetTableSchema. Each one reads through Schema, so the first call builds the schema if
	''' needed.
	''' </summary>
	Public Shared ReadOnly Property Pk_ConfiguaracaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
	End Property
	
	Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
	End Property
	
	Public Shared ReadOnly Property CodEscolaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property
	
	Public Shared ReadOnly Property DirectorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property
	
	Public Shared ReadOnly Property CoordenadorTecnicoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property
	
	Public Shared ReadOnly Property Indice100Column() As TableSchema.TableColumn
		Get
			' Index 5 is Indice100 because it was the sixth column added; the nullable numeric
			' columns sit at 5, 6 and 21.
			Return Schema.Columns(5)
		End Get
	End Property
	
	Public Shared ReadOnly Property Fk_AnoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
	End Property
	
	Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			' CreatedOn at 7 and ModifiedOn at 9 are separated by CreatedBy at 8, following the
			' Add order rather than grouping by type.
			Return Schema.Columns(7)
		End Get
	End Property
	
	Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
	End Property
	
	Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
	End Property
	
	Public Shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
	End Property
	
	Public Shared ReadOnly Property TelefoneColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(12)
		End Get
	End Property
	
	Public Shared ReadOnly Property FAXColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(13)
		End Get
	End Property
	
	Public Shared ReadOnly Property EMailColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(14)
		End Get
	End Property
	
	Public Shared ReadOnly Property CO1Column() As TableSchema.TableColumn
		Get
			' CO1 to CO5 occupy the consecutive indexes 15 to 19.
			Return Schema.Columns(15)
		End Get
	End Property
	
	Public Shared ReadOnly Property CO2Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(16)
		End Get
	End Property
	
	Public Shared ReadOnly Property CO3Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(17)
		End Get
	End Property
	
	Public Shared ReadOnly Property CO4Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(18)
		End Get
	End Property
	
	Public Shared ReadOnly Property CO5Column() As TableSchema.TableColumn
		Get
			Return Schema.Columns(19)
		End Get
	End Property
	
	Public Shared ReadOnly Property EPointContabColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(20)
		End Get
	End Property
	
	Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(21)
		End Get
	End Property
	
	Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
		Get
			' The last index, 22, matches the 23 columns added in GetTableSchema. A column
			' appended there would take index 23.
			Return Schema.Columns(22)
		End Get
	End Property
	
#End Region
		
End Class
End Namespace
