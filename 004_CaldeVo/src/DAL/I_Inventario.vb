' Maps one database table, reached through the Inventario data provider, onto a SubSonic
' ActiveRecord so that each instance holds one row of inventory data. A private routine builds the
' table schema once, column by column. It stores the result as the shared base schema and
' registers it with the provider. The constructors, the Schema property and the query factory all
' trigger that build before they touch data. Typed properties read and write row values through
' the inherited column store, keyed by the names in the nested Columns structure; numeric and date
' columns turn a database null into a fixed fallback, while companion HasValue properties expose
' and control the null state. Shared Insert and Update helpers fill a fresh instance from
' arguments and save it under the current identity name, and index-based accessors return schema
' columns by their position in the build order.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Imports System.Xml.Serialization

Namespace DAL

	''' <summary>
	''' ActiveRecord class which wraps the I_Inventario table.
	''' </summary>
    <Serializable()> _
	Public Class I_Inventario
		Inherits ActiveRecord(Of I_Inventario)
		
#Region "Default Settings"
		''' <summary>
		''' Sets up the shared schema first, because SetDefaults and MarkNew both work against the
		''' column list. The instance then starts as an unsaved new row, so a later Save inserts it
		''' rather than updating an existing one.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' Alternative to the parameterless constructor for callers that want database defaults. It
		''' never calls InitSetDefaults, so the usual default values are not applied on either
		''' branch.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			
			' With True, ForceDefaults fills the columns. With False, no default routine runs at
			' all, unlike the other three constructors, which all call InitSetDefaults.
			If useDatabaseDefaults Then	
				ForceDefaults()
			End If
			
			' Both branches end as a new row, so Save on this instance inserts.
			MarkNew()
		End Sub
		
		''' <summary>
		''' Wrapper that applies the inherited defaults in one place for three of the constructors.
		''' In the loading constructors it runs before the key or parameter load.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads an existing row by its primary key value. Defaults are applied first and the load
		''' comes afterwards, so values read from the row replace them.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()	
			InitSetDefaults()
			' Must come after SetSQLProps, because the load relies on the schema to know which
			' column is the key.
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row by matching one column against a value instead of by key. The column name is
		''' expected in the form held by the Columns structure, for example Columns.NumInventario.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			' Passes the name and value through unchanged, so a name that differs from a schema
			' ColumnName finds no column to match.
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared entry point used by every constructor and by the Schema getter. It delegates to
		''' GetTableSchema, which returns early once the schema is initialized, so repeated
		''' construction does not rebuild the column list.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
#End Region

#Region "Schema Accessor"
		''' <summary>
		''' Builds the schema lazily on first access. Because of this, shared callers such as
		''' CreateQuery and the positional column helpers work before any instance has been created.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				' BaseSchema stays Nothing until GetTableSchema assigns it at the end of a build;
				' this test triggers that build.
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema
			End Get
		End Property

		''' <summary>
		''' Builds the table description once: after the first build, the IsSchemaInitialized guard
		''' skips the whole block. The order of columns here matters, because the shared helper
		''' properties further down fetch columns by index, 0 through 37, in exactly the order they
		''' are added here.
		''' </summary>
		Private Shared Sub GetTableSchema()
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim tblSchema As TableSchema.Table = New TableSchema.Table("I_Inventario", TableType.Table, DataService.GetInstance("Inventario"))
				' Starts with an empty collection. Each column below is created against this table
				' and then appended, and the order of those appends sets each column's index.
				tblSchema.Columns = New TableSchema.TableColumnCollection()
				' Owner schema of the table in the database.
				tblSchema.SchemaName = "dbo"
				'columns
				
				Dim colvarPk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				' Index 0, the identity key. It is the single column in this routine that is
				' non-nullable, auto-incremented and marked as primary key, so Insert leaves it
				' unset and the database assigns it.
				colvarPk_Inventario.ColumnName = "Pk_Inventario"
				colvarPk_Inventario.DataType = DbType.Int32
				colvarPk_Inventario.MaxLength = 0
				colvarPk_Inventario.AutoIncrement = True
				colvarPk_Inventario.IsNullable = False
				colvarPk_Inventario.IsPrimaryKey = True
				colvarPk_Inventario.IsForeignKey = False
				colvarPk_Inventario.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarPk_Inventario)
				
				' Index 1, a nullable Int32 that the NumInventario property shows as 0 when it is
				' null. MaxLength is 0 for every Int32, Double and DateTime column in this
				' routine; only text columns carry a length.
				Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNumInventario.ColumnName = "NumInventario"
				colvarNumInventario.DataType = DbType.Int32
				colvarNumInventario.MaxLength = 0
				colvarNumInventario.AutoIncrement = False
				colvarNumInventario.IsNullable = True
				colvarNumInventario.IsPrimaryKey = False
				colvarNumInventario.IsForeignKey = False
				colvarNumInventario.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNumInventario)
				
				' Index 2. Although it is named like a reference to another table, IsForeignKey is
				' False, as it is for every column built in this routine, so no relation is
				' declared at the schema level.
				Dim colvarFk_Fornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_Fornecedor.ColumnName = "Fk_Fornecedor"
				colvarFk_Fornecedor.DataType = DbType.Int32
				colvarFk_Fornecedor.MaxLength = 0
				colvarFk_Fornecedor.AutoIncrement = False
				colvarFk_Fornecedor.IsNullable = True
				colvarFk_Fornecedor.IsPrimaryKey = False
				colvarFk_Fornecedor.IsForeignKey = False
				colvarFk_Fornecedor.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_Fornecedor)
				
				' Index 3, an AnsiString limited to 1000 characters. It and Observacao are the
				' widest text columns in the table.
				Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarDesignacao.ColumnName = "Designacao"
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 1000
				colvarDesignacao.AutoIncrement = False
				colvarDesignacao.IsNullable = True
				colvarDesignacao.IsPrimaryKey = False
				colvarDesignacao.IsForeignKey = False
				colvarDesignacao.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarDesignacao)
				
				' Index 4, a nullable Int32 that follows the same pattern as the other Fk_
				' columns.
				Dim colvarFk_ClassificacaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_ClassificacaoInventario.ColumnName = "Fk_ClassificacaoInventario"
				colvarFk_ClassificacaoInventario.DataType = DbType.Int32
				colvarFk_ClassificacaoInventario.MaxLength = 0
				colvarFk_ClassificacaoInventario.AutoIncrement = False
				colvarFk_ClassificacaoInventario.IsNullable = True
				colvarFk_ClassificacaoInventario.IsPrimaryKey = False
				colvarFk_ClassificacaoInventario.IsForeignKey = False
				colvarFk_ClassificacaoInventario.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_ClassificacaoInventario)
				
				' Index 5, a nullable Int32. Like every column except the key, it may hold null.
				Dim colvarFk_Local As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_Local.ColumnName = "Fk_Local"
				colvarFk_Local.DataType = DbType.Int32
				colvarFk_Local.MaxLength = 0
				colvarFk_Local.AutoIncrement = False
				colvarFk_Local.IsNullable = True
				colvarFk_Local.IsPrimaryKey = False
				colvarFk_Local.IsForeignKey = False
				colvarFk_Local.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_Local)
				
				' Index 6, a DateTime column. The Data property reads a null here as a placeholder
				' DateTime instead of 0.
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = False
				colvarData.IsNullable = True
				colvarData.IsPrimaryKey = False
				colvarData.IsForeignKey = False
				colvarData.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarData)
				
				' Index 7, text limited to 50 characters. OutroNumInventario and NSerie use the
				' same limit.
				Dim colvarNumRequisicaoOficial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNumRequisicaoOficial.ColumnName = "NumRequisicaoOficial"
				colvarNumRequisicaoOficial.DataType = DbType.AnsiString
				colvarNumRequisicaoOficial.MaxLength = 50
				colvarNumRequisicaoOficial.AutoIncrement = False
				colvarNumRequisicaoOficial.IsNullable = True
				colvarNumRequisicaoOficial.IsPrimaryKey = False
				colvarNumRequisicaoOficial.IsForeignKey = False
				colvarNumRequisicaoOficial.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNumRequisicaoOficial)
				
				' Index 8, a nullable Int32.
				Dim colvarFk_Actividade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_Actividade.ColumnName = "Fk_Actividade"
				colvarFk_Actividade.DataType = DbType.Int32
				colvarFk_Actividade.MaxLength = 0
				colvarFk_Actividade.AutoIncrement = False
				colvarFk_Actividade.IsNullable = True
				colvarFk_Actividade.IsPrimaryKey = False
				colvarFk_Actividade.IsForeignKey = False
				colvarFk_Actividade.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_Actividade)
				
				' Indexes 9 to 14 are all AnsiString columns capped at 250 characters. Their
				' properties pass null through as Nothing rather than substituting a value.
				Dim colvarClassificacaoEconomica As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarClassificacaoEconomica.ColumnName = "ClassificacaoEconomica"
				colvarClassificacaoEconomica.DataType = DbType.AnsiString
				colvarClassificacaoEconomica.MaxLength = 250
				colvarClassificacaoEconomica.AutoIncrement = False
				colvarClassificacaoEconomica.IsNullable = True
				colvarClassificacaoEconomica.IsPrimaryKey = False
				colvarClassificacaoEconomica.IsForeignKey = False
				colvarClassificacaoEconomica.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarClassificacaoEconomica)
				
				' Index 10, 250-character AnsiString.
				Dim colvarClassificacaoPatrimonial As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarClassificacaoPatrimonial.ColumnName = "ClassificacaoPatrimonial"
				colvarClassificacaoPatrimonial.DataType = DbType.AnsiString
				colvarClassificacaoPatrimonial.MaxLength = 250
				colvarClassificacaoPatrimonial.AutoIncrement = False
				colvarClassificacaoPatrimonial.IsNullable = True
				colvarClassificacaoPatrimonial.IsPrimaryKey = False
				colvarClassificacaoPatrimonial.IsForeignKey = False
				colvarClassificacaoPatrimonial.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarClassificacaoPatrimonial)
				
				' Index 11, 250-character AnsiString.
				Dim colvarClassificacaoFuncional As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarClassificacaoFuncional.ColumnName = "ClassificacaoFuncional"
				colvarClassificacaoFuncional.DataType = DbType.AnsiString
				colvarClassificacaoFuncional.MaxLength = 250
				colvarClassificacaoFuncional.AutoIncrement = False
				colvarClassificacaoFuncional.IsNullable = True
				colvarClassificacaoFuncional.IsPrimaryKey = False
				colvarClassificacaoFuncional.IsForeignKey = False
				colvarClassificacaoFuncional.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarClassificacaoFuncional)
				
				' Index 12, 250-character AnsiString.
				Dim colvarRefMarca As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarRefMarca.ColumnName = "RefMarca"
				colvarRefMarca.DataType = DbType.AnsiString
				colvarRefMarca.MaxLength = 250
				colvarRefMarca.AutoIncrement = False
				colvarRefMarca.IsNullable = True
				colvarRefMarca.IsPrimaryKey = False
				colvarRefMarca.IsForeignKey = False
				colvarRefMarca.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarRefMarca)
				
				' Index 13, 250-character AnsiString.
				Dim colvarModelo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModelo.ColumnName = "Modelo"
				colvarModelo.DataType = DbType.AnsiString
				colvarModelo.MaxLength = 250
				colvarModelo.AutoIncrement = False
				colvarModelo.IsNullable = True
				colvarModelo.IsPrimaryKey = False
				colvarModelo.IsForeignKey = False
				colvarModelo.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarModelo)
				
				' Index 14, the last of the run of 250-character AnsiString columns.
				Dim colvarCor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCor.ColumnName = "Cor"
				colvarCor.DataType = DbType.AnsiString
				colvarCor.MaxLength = 250
				colvarCor.AutoIncrement = False
				colvarCor.IsNullable = True
				colvarCor.IsPrimaryKey = False
				colvarCor.IsForeignKey = False
				colvarCor.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarCor)
				
				' Indexes 15 to 17 are Double columns. Their properties return 0 for null, so a
				' stored 0 and a missing measurement read the same unless the HasValue companion
				' is checked.
				Dim colvarComprimento As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarComprimento.ColumnName = "Comprimento"
				colvarComprimento.DataType = DbType.Double
				colvarComprimento.MaxLength = 0
				colvarComprimento.AutoIncrement = False
				colvarComprimento.IsNullable = True
				colvarComprimento.IsPrimaryKey = False
				colvarComprimento.IsForeignKey = False
				colvarComprimento.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarComprimento)
				
				' Index 16, a nullable Double.
				Dim colvarLargura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarLargura.ColumnName = "Largura"
				colvarLargura.DataType = DbType.Double
				colvarLargura.MaxLength = 0
				colvarLargura.AutoIncrement = False
				colvarLargura.IsNullable = True
				colvarLargura.IsPrimaryKey = False
				colvarLargura.IsForeignKey = False
				colvarLargura.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarLargura)
				
				' Index 17, a nullable Double.
				Dim colvarAltura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarAltura.ColumnName = "Altura"
				colvarAltura.DataType = DbType.Double
				colvarAltura.MaxLength = 0
				colvarAltura.AutoIncrement = False
				colvarAltura.IsNullable = True
				colvarAltura.IsPrimaryKey = False
				colvarAltura.IsForeignKey = False
				colvarAltura.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarAltura)
				
				' Index 18, the second text column with a 1000-character limit.
				Dim colvarObservacao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarObservacao.ColumnName = "Observacao"
				colvarObservacao.DataType = DbType.AnsiString
				colvarObservacao.MaxLength = 1000
				colvarObservacao.AutoIncrement = False
				colvarObservacao.IsNullable = True
				colvarObservacao.IsPrimaryKey = False
				colvarObservacao.IsForeignKey = False
				colvarObservacao.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarObservacao)
				
				' Indexes 19 to 22 hold creation and modification details as ordinary nullable
				' columns. None is marked read-only here, and Insert and Update write all four
				' from their arguments.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarCreatedOn)
				
				' Index 20, a nullable DateTime handled the same way as CreatedOn.
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarModifiedOn)
				
				' Index 21. Unlike the other text columns, this one and ModifiedBy use
				' DbType.String, the Unicode type, rather than AnsiString.
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarCreatedBy)
				
				' Index 22, a Unicode string capped at 250 characters, matching CreatedBy.
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarModifiedBy)
				
				' Indexes 23 to 25 are nullable Int32 columns whose names start with an upper-case
				' FK_. The Columns structure and the property names keep that exact casing.
				Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_Edificio.ColumnName = "FK_Edificio"
				colvarFK_Edificio.DataType = DbType.Int32
				colvarFK_Edificio.MaxLength = 0
				colvarFK_Edificio.AutoIncrement = False
				colvarFK_Edificio.IsNullable = True
				colvarFK_Edificio.IsPrimaryKey = False
				colvarFK_Edificio.IsForeignKey = False
				colvarFK_Edificio.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFK_Edificio)
				
				' Index 24, a nullable Int32.
				Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_Piso.ColumnName = "FK_Piso"
				colvarFK_Piso.DataType = DbType.Int32
				colvarFK_Piso.MaxLength = 0
				colvarFK_Piso.AutoIncrement = False
				colvarFK_Piso.IsNullable = True
				colvarFK_Piso.IsPrimaryKey = False
				colvarFK_Piso.IsForeignKey = False
				colvarFK_Piso.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFK_Piso)
				
				' Index 25, a nullable Int32.
				Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_Sala.ColumnName = "FK_Sala"
				colvarFK_Sala.DataType = DbType.Int32
				colvarFK_Sala.MaxLength = 0
				colvarFK_Sala.AutoIncrement = False
				colvarFK_Sala.IsNullable = True
				colvarFK_Sala.IsPrimaryKey = False
				colvarFK_Sala.IsForeignKey = False
				colvarFK_Sala.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFK_Sala)
				
				' Index 26, an AnsiString capped at 250 characters.
				Dim colvarNumFactura As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNumFactura.ColumnName = "NumFactura"
				colvarNumFactura.DataType = DbType.AnsiString
				colvarNumFactura.MaxLength = 250
				colvarNumFactura.AutoIncrement = False
				colvarNumFactura.IsNullable = True
				colvarNumFactura.IsPrimaryKey = False
				colvarNumFactura.IsForeignKey = False
				colvarNumFactura.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNumFactura)
				
				' Index 27, a nullable Int32 with the upper-case FK_ prefix.
				Dim colvarFK_Imagem As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFK_Imagem.ColumnName = "FK_Imagem"
				colvarFK_Imagem.DataType = DbType.Int32
				colvarFK_Imagem.MaxLength = 0
				colvarFK_Imagem.AutoIncrement = False
				colvarFK_Imagem.IsNullable = True
				colvarFK_Imagem.IsPrimaryKey = False
				colvarFK_Imagem.IsForeignKey = False
				colvarFK_Imagem.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFK_Imagem)
				
				' Index 28, an AnsiString capped at 500 characters.
				Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNome.ColumnName = "Nome"
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 500
				colvarNome.AutoIncrement = False
				colvarNome.IsNullable = True
				colvarNome.IsPrimaryKey = False
				colvarNome.IsForeignKey = False
				colvarNome.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNome)
				
				' Indexes 29 and 30 are nullable Int32 columns using the mixed-case Fk_ prefix.
				Dim colvarFk_Responsavel As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_Responsavel.ColumnName = "Fk_Responsavel"
				colvarFk_Responsavel.DataType = DbType.Int32
				colvarFk_Responsavel.MaxLength = 0
				colvarFk_Responsavel.AutoIncrement = False
				colvarFk_Responsavel.IsNullable = True
				colvarFk_Responsavel.IsPrimaryKey = False
				colvarFk_Responsavel.IsForeignKey = False
				colvarFk_Responsavel.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_Responsavel)
				
				' Index 30, a nullable Int32.
				Dim colvarFk_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarFk_Entidade.ColumnName = "Fk_Entidade"
				colvarFk_Entidade.DataType = DbType.Int32
				colvarFk_Entidade.MaxLength = 0
				colvarFk_Entidade.AutoIncrement = False
				colvarFk_Entidade.IsNullable = True
				colvarFk_Entidade.IsPrimaryKey = False
				colvarFk_Entidade.IsForeignKey = False
				colvarFk_Entidade.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarFk_Entidade)
				
				' Index 31, text limited to 50 characters.
				Dim colvarOutroNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarOutroNumInventario.ColumnName = "OutroNumInventario"
				colvarOutroNumInventario.DataType = DbType.AnsiString
				colvarOutroNumInventario.MaxLength = 50
				colvarOutroNumInventario.AutoIncrement = False
				colvarOutroNumInventario.IsNullable = True
				colvarOutroNumInventario.IsPrimaryKey = False
				colvarOutroNumInventario.IsForeignKey = False
				colvarOutroNumInventario.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarOutroNumInventario)
				
				' Indexes 32 and 33 are AnsiString columns capped at 500 characters.
				Dim colvarOutrosElementos As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarOutrosElementos.ColumnName = "OutrosElementos"
				colvarOutrosElementos.DataType = DbType.AnsiString
				colvarOutrosElementos.MaxLength = 500
				colvarOutrosElementos.AutoIncrement = False
				colvarOutrosElementos.IsNullable = True
				colvarOutrosElementos.IsPrimaryKey = False
				colvarOutrosElementos.IsForeignKey = False
				colvarOutrosElementos.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarOutrosElementos)
				
				' Index 33, an AnsiString capped at 500 characters.
				Dim colvarNotasAdicionais As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNotasAdicionais.ColumnName = "NotasAdicionais"
				colvarNotasAdicionais.DataType = DbType.AnsiString
				colvarNotasAdicionais.MaxLength = 500
				colvarNotasAdicionais.AutoIncrement = False
				colvarNotasAdicionais.IsNullable = True
				colvarNotasAdicionais.IsPrimaryKey = False
				colvarNotasAdicionais.IsForeignKey = False
				colvarNotasAdicionais.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNotasAdicionais)
				
				' Index 34, an AnsiString capped at 255 characters.
				Dim colvarContaSNC As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarContaSNC.ColumnName = "ContaSNC"
				colvarContaSNC.DataType = DbType.AnsiString
				colvarContaSNC.MaxLength = 255
				colvarContaSNC.AutoIncrement = False
				colvarContaSNC.IsNullable = True
				colvarContaSNC.IsPrimaryKey = False
				colvarContaSNC.IsForeignKey = False
				colvarContaSNC.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarContaSNC)
				
				' Index 35, the shortest text column, at 9 characters.
				Dim colvarRDF As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarRDF.ColumnName = "RDF"
				colvarRDF.DataType = DbType.AnsiString
				colvarRDF.MaxLength = 9
				colvarRDF.AutoIncrement = False
				colvarRDF.IsNullable = True
				colvarRDF.IsPrimaryKey = False
				colvarRDF.IsForeignKey = False
				colvarRDF.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarRDF)
				
				' Index 36, a nullable DateTime whose property uses the same placeholder fallback
				' as Data, CreatedOn and ModifiedOn.
				Dim colvarDataAmortizTotal As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarDataAmortizTotal.ColumnName = "DataAmortizTotal"
				colvarDataAmortizTotal.DataType = DbType.DateTime
				colvarDataAmortizTotal.MaxLength = 0
				colvarDataAmortizTotal.AutoIncrement = False
				colvarDataAmortizTotal.IsNullable = True
				colvarDataAmortizTotal.IsPrimaryKey = False
				colvarDataAmortizTotal.IsForeignKey = False
				colvarDataAmortizTotal.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarDataAmortizTotal)
				
				' Index 37, the last column added; NSerieColumn reads this position.
				Dim colvarNSerie As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
				colvarNSerie.ColumnName = "NSerie"
				colvarNSerie.DataType = DbType.AnsiString
				colvarNSerie.MaxLength = 50
				colvarNSerie.AutoIncrement = False
				colvarNSerie.IsNullable = True
				colvarNSerie.IsPrimaryKey = False
				colvarNSerie.IsForeignKey = False
				colvarNSerie.IsReadOnly = False
				
					tblSchema.Columns.Add(colvarNSerie)
				
				' Assigning the finished table to the shared base schema stops the Schema getter
				' from rebuilding it. It also gives the positional helpers a populated column list
				' to index into.
				BaseSchema = tblSchema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Inventario",tblSchema)
			End If
		End Sub
		
#End Region

#Region "Query Accessor"
		''' <summary>
		''' Returns a SubSonic Query bound to this table. It goes through the Schema getter, so the
		''' schema is built first if no instance or query has done so yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
#End Region

#Region "Props"
		
		''' <summary>
		''' Key property, read as a plain Integer with no null check because the schema marks the
		''' key column non-nullable.
		''' </summary>
		<XmlAttribute("Pk_Inventario")> _
		Public Property Pk_Inventario As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Inventario)
			End Get
			Set(ByVal value As Integer)
				' Setting the key on a fresh instance is how Update points Save at an existing
				' row.
				SetColumnValue(Columns.Pk_Inventario, value)
			End Set
		End Property
		  
		''' <summary>
		''' Pattern used by every nullable Integer, Double and DateTime property below. It reads
		''' through a Nullable so that null can be detected, returns a fallback (0 here) when empty,
		''' and otherwise returns the stored value. Example: a stored null gives 0 and a stored 7
		''' gives 7.
		''' </summary>
		<XmlAttribute("NumInventario")> _
		Public Property NumInventario As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
				' Is Nothing on a Nullable tests for the absence of a value. The fallback makes
				' null indistinguishable from a real 0 for callers of this property.
				If result Is Nothing Then
					Return 0
	            End If
				' Reached only when a value exists, so the implicit narrowing from Nullable to
				' Integer has a value to unwrap.
				Return result
			End Get
			Set(ByVal value As Integer)
				' Writes the given Integer. This setter cannot store null; clearing the column is
				' done through NumInventarioHasValue.
				SetColumnValue(Columns.NumInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Companion flag that exposes and controls whether the column is null. XmlIgnore keeps it
		''' out of XML serialization, so only the value property appears as an attribute.
		''' </summary>
		<XmlIgnore()> _
		Public Property NumInventarioHasValue() As Boolean
			Get
				' True whenever the column holds any value, including 0, so it separates a stored
				' 0 from null where NumInventario cannot.
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario).HasValue
			End Get
			Set(ByVal value As Boolean)
				' Setter rules: False clears the column to null; True on a null column seeds it
				' with 0; True on a column that already has a value leaves it untouched, so 42
				' stays 42.
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
				If Not value Then
					' Writing Nothing through the column store is the path that makes the column
					' null.
					SetColumnValue(Columns.NumInventario, Nothing)
					' The early return keeps the seeding branch below from running after a clear.
					Return
				End If
				' Writes only on the move from null to having a value, so setting True repeatedly
				' does not reset existing data.
				If value And Not current.HasValue Then
					SetColumnValue(Columns.NumInventario, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Same read-as-Nullable, fall-back-to-0 pattern as NumInventario, applied to the
		''' Fk_Fornecedor column.
		''' </summary>
		<XmlAttribute("Fk_Fornecedor")> _
		Public Property Fk_Fornecedor As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Fornecedor, value)
			End Set
		End Property
		
		''' <summary>
		''' Same rules as NumInventarioHasValue: False writes null, and True seeds 0 only when the
		''' column is currently null.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_FornecedorHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor)
				If Not value Then
					SetColumnValue(Columns.Fk_Fornecedor, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_Fornecedor, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String properties pass values straight through. A null column reads back as Nothing and
		''' no fallback is substituted, so no HasValue companion is defined for text columns.
		''' </summary>
		<XmlAttribute("Designacao")> _
		Public Property Designacao As String
			Get
				Return GetColumnValue(Of String)(Columns.Designacao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Designacao, value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable Integer column read with a fallback of 0.
		''' </summary>
		<XmlAttribute("Fk_ClassificacaoInventario")> _
		Public Property Fk_ClassificacaoInventario As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_ClassificacaoInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes null; True seeds 0 only on a null column.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ClassificacaoInventarioHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario)
				If Not value Then
					SetColumnValue(Columns.Fk_ClassificacaoInventario, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_ClassificacaoInventario, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Local")> _
		Public Property Fk_Local As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Local, value)
			End Set
		End Property
		
		''' <summary>
		''' Controls nullness of Fk_Local with the same seed-0 and clear-to-null rules.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_LocalHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local)
				If Not value Then
					SetColumnValue(Columns.Fk_Local, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_Local, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' DateTime variant of the pattern. A null column reads as a placeholder DateTime instead
		''' of 0, so callers should check DataHasValue rather than compare dates to tell null apart
		''' from a real value.
		''' </summary>
		<XmlAttribute("Data")> _
		Public Property Data As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				If result Is Nothing Then
					' This fallback is an ordinary DateTime; if Insert or Update passes this same
					' value back, it is stored as a real date, not as null.
					Return New DateTime(1900, 1, 1)
	            End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.Data, value)
			End Set
		End Property
		
		''' <summary>
		''' The flag separates a genuinely stored date from the placeholder the getter returns for
		''' null.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.Data).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				If Not value Then
					SetColumnValue(Columns.Data, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					' Seeding uses the same placeholder that the getter returns for null. After
					' setting True on a null column, Data reads the same as before while
					' DataHasValue changes from False to True.
					SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
        
		''' <summary>
		''' Plain string pass-through with no length check; the 50-character limit lives only in the
		''' schema.
		''' </summary>
		<XmlAttribute("NumRequisicaoOficial")> _
		Public Property NumRequisicaoOficial As String
			Get
				Return GetColumnValue(Of String)(Columns.NumRequisicaoOficial)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NumRequisicaoOficial, value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Actividade")> _
		Public Property Fk_Actividade As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Actividade, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes null; True seeds 0 only when the column is currently null.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ActividadeHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade)
				If Not value Then
					SetColumnValue(Columns.Fk_Actividade, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_Actividade, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("ClassificacaoEconomica")> _
		Public Property ClassificacaoEconomica As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoEconomica)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoEconomica, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("ClassificacaoPatrimonial")> _
		Public Property ClassificacaoPatrimonial As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoPatrimonial)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoPatrimonial, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("ClassificacaoFuncional")> _
		Public Property ClassificacaoFuncional As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoFuncional)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoFuncional, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("RefMarca")> _
		Public Property RefMarca As String
			Get
				Return GetColumnValue(Of String)(Columns.RefMarca)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.RefMarca, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("Modelo")> _
		Public Property Modelo As String
			Get
				Return GetColumnValue(Of String)(Columns.Modelo)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Modelo, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("Cor")> _
		Public Property Cor As String
			Get
				Return GetColumnValue(Of String)(Columns.Cor)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Cor, value)
			End Set
		End Property
		  
		''' <summary>
		''' Double variant of the pattern: a null column reads as 0.
		''' </summary>
		<XmlAttribute("Comprimento")> _
		Public Property Comprimento As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Comprimento, value)
			End Set
		End Property
		
		''' <summary>
		''' Seeds 0 for a null Comprimento when set True and writes null when set False, so a
		''' measurement can be cleared without writing a zero.
		''' </summary>
		<XmlIgnore()> _
		Public Property ComprimentoHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento)
				If Not value Then
					SetColumnValue(Columns.Comprimento, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Comprimento, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Double column; null reads as 0.
		''' </summary>
		<XmlAttribute("Largura")> _
		Public Property Largura As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Largura)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Largura, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules as the other HasValue setters, applied to Largura.
		''' </summary>
		<XmlIgnore()> _
		Public Property LarguraHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Largura).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Largura)
				If Not value Then
					SetColumnValue(Columns.Largura, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Largura, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Double column; null reads as 0.
		''' </summary>
		<XmlAttribute("Altura")> _
		Public Property Altura As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Altura)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Altura, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to Altura.
		''' </summary>
		<XmlIgnore()> _
		Public Property AlturaHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Double))(Columns.Altura).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Altura)
				If Not value Then
					SetColumnValue(Columns.Altura, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Altura, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String pass-through for the second 1000-character text column.
		''' </summary>
		<XmlAttribute("Observacao")> _
		Public Property Observacao As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Observacao, value)
			End Set
		End Property
		  
		''' <summary>
		''' DateTime column; null reads as the same placeholder that Data uses.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If result Is Nothing Then
					Return New DateTime(1900, 1, 1)
	            End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Seeds the placeholder date only when CreatedOn is null, and clears the column to null on
		''' False.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
        
		''' <summary>
		''' DateTime column; null reads as the placeholder date.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If result Is Nothing Then
					Return New DateTime(1900, 1, 1)
	            End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Same rules as CreatedOnHasValue, applied to ModifiedOn.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
        
		''' <summary>
		''' Unicode string column, passed through without a fallback.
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
		''' Unicode string column, passed through without a fallback.
		''' </summary>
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
		''' Nullable Integer column with the upper-case FK_ prefix; null reads as 0.
		''' </summary>
		<XmlAttribute("FK_Edificio")> _
		Public Property FK_Edificio As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Edificio, value)
			End Set
		End Property
		
		''' <summary>
		''' False writes null; True seeds 0 only on a null column.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EdificioHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
				If Not value Then
					SetColumnValue(Columns.FK_Edificio, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_Edificio, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("FK_Piso")> _
		Public Property FK_Piso As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Piso, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to FK_Piso.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_PisoHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
				If Not value Then
					SetColumnValue(Columns.FK_Piso, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_Piso, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("FK_Sala")> _
		Public Property FK_Sala As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Sala, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to FK_Sala.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_SalaHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
				If Not value Then
					SetColumnValue(Columns.FK_Sala, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_Sala, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("NumFactura")> _
		Public Property NumFactura As String
			Get
				Return GetColumnValue(Of String)(Columns.NumFactura)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NumFactura, value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("FK_Imagem")> _
		Public Property FK_Imagem As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Imagem, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to FK_Imagem.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_ImagemHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem)
				If Not value Then
					SetColumnValue(Columns.FK_Imagem, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.FK_Imagem, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String pass-through for the 500-character column.
		''' </summary>
		<XmlAttribute("Nome")> _
		Public Property Nome As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Responsavel")> _
		Public Property Fk_Responsavel As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Responsavel, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to Fk_Responsavel.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ResponsavelHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If Not value Then
					SetColumnValue(Columns.Fk_Responsavel, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_Responsavel, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' Nullable Integer column; null reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Entidade")> _
		Public Property Fk_Entidade As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
				If result Is Nothing Then
					Return 0
	            End If
				Return result
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Entidade, value)
			End Set
		End Property
		
		''' <summary>
		''' Same clear-to-null and seed-0 rules, applied to Fk_Entidade.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_EntidadeHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
				If Not value Then
					SetColumnValue(Columns.Fk_Entidade, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.Fk_Entidade, 0)
				End If
			End Set
		End Property
        
		''' <summary>
		''' String pass-through for the 50-character column.
		''' </summary>
		<XmlAttribute("OutroNumInventario")> _
		Public Property OutroNumInventario As String
			Get
				Return GetColumnValue(Of String)(Columns.OutroNumInventario)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.OutroNumInventario, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("OutrosElementos")> _
		Public Property OutrosElementos As String
			Get
				Return GetColumnValue(Of String)(Columns.OutrosElementos)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.OutrosElementos, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through; null stays Nothing.
		''' </summary>
		<XmlAttribute("NotasAdicionais")> _
		Public Property NotasAdicionais As String
			Get
				Return GetColumnValue(Of String)(Columns.NotasAdicionais)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NotasAdicionais, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through for the 255-character column.
		''' </summary>
		<XmlAttribute("ContaSNC")> _
		Public Property ContaSNC As String
			Get
				Return GetColumnValue(Of String)(Columns.ContaSNC)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ContaSNC, value)
			End Set
		End Property
		  
		''' <summary>
		''' String pass-through for the 9-character column.
		''' </summary>
		<XmlAttribute("RDF")> _
		Public Property RDF As String
			Get
				Return GetColumnValue(Of String)(Columns.RDF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.RDF, value)
			End Set
		End Property
		  
		''' <summary>
		''' DateTime column; null reads as the placeholder date.
		''' </summary>
		<XmlAttribute("DataAmortizTotal")> _
		Public Property DataAmortizTotal As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal)
				If result Is Nothing Then
					Return New DateTime(1900, 1, 1)
	            End If
				Return result
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DataAmortizTotal, value)
			End Set
		End Property
		
		''' <summary>
		''' Seeds the placeholder date only when DataAmortizTotal is null, and clears the column to
		''' null on False.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataAmortizTotalHasValue() As Boolean
			Get
				Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal).HasValue
			End Get
			Set(ByVal value As Boolean)
				Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal)
				If Not value Then
					SetColumnValue(Columns.DataAmortizTotal, Nothing)
					Return
				End If
				If value And Not current.HasValue Then
					SetColumnValue(Columns.DataAmortizTotal, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
        
		''' <summary>
		''' Last value property; a plain string pass-through.
		''' </summary>
		<XmlAttribute("NSerie")> _
		Public Property NSerie As String
			Get
				Return GetColumnValue(Of String)(Columns.NSerie)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NSerie, value)
			End Set
		End Property
		
#End Region

#Region "Inserts and Updates"
	    ''' <summary>
	    ''' Creates and saves a new row from one argument per column except the key, which the
	    ''' database assigns. Integer, Double and DateTime arguments are written as given, so 0 or
	    ''' the placeholder date is stored as that value rather than as null; to store nulls, use an
	    ''' instance and its HasValue properties instead.
	    ''' </summary>
	    Public Shared Sub Insert(ByVal varNumInventario As Integer,varFk_Fornecedor As Integer, ByVal varDesignacao As String,varFk_ClassificacaoInventario As Integer, varFk_Local As Integer, ByVal varData As DateTime, ByVal varNumRequisicaoOficial As String,varFk_Actividade As Integer, ByVal varClassificacaoEconomica As String, ByVal varClassificacaoPatrimonial As String, ByVal varClassificacaoFuncional As String, ByVal varRefMarca As String, ByVal varModelo As String, ByVal varCor As String,varComprimento As Double,varLargura As Double,varAltura As Double, ByVal varObservacao As String,varCreatedOn As DateTime,varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String,varFK_Edificio As Integer,varFK_Piso As Integer,varFK_Sala As Integer, ByVal varNumFactura As String,varFK_Imagem As Integer, ByVal varNome As String,varFk_Responsavel As Integer,varFk_Entidade As Integer, ByVal varOutroNumInventario As String, ByVal varOutrosElementos As String, ByVal varNotasAdicionais As String, ByVal varContaSNC As String, ByVal varRDF As String,varDataAmortizTotal As DateTime, ByVal varNSerie As String)
		    ' The parameterless constructor marks the item as new, so the Save at the end inserts
		    ' rather than updates.
		    Dim item As New I_Inventario()
		    
			' Each assignment goes through the property setter and so through SetColumnValue,
			' keyed by the matching Columns name.
			item.NumInventario = varNumInventario
			
			item.Fk_Fornecedor = varFk_Fornecedor
			
			item.Designacao = varDesignacao
			
			item.Fk_ClassificacaoInventario = varFk_ClassificacaoInventario
			
			item.Fk_Local = varFk_Local
			
			item.Data = varData
			
			item.NumRequisicaoOficial = varNumRequisicaoOficial
			
			item.Fk_Actividade = varFk_Actividade
			
			item.ClassificacaoEconomica = varClassificacaoEconomica
			
			item.ClassificacaoPatrimonial = varClassificacaoPatrimonial
			
			item.ClassificacaoFuncional = varClassificacaoFuncional
			
			item.RefMarca = varRefMarca
			
			item.Modelo = varModelo
			
			item.Cor = varCor
			
			item.Comprimento = varComprimento
			
			item.Largura = varLargura
			
			item.Altura = varAltura
			
			item.Observacao = varObservacao
			
			' CreatedOn, ModifiedOn, CreatedBy and ModifiedBy are taken from the caller as
			' ordinary values; this method does not fill them itself.
			item.CreatedOn = varCreatedOn
			
			item.ModifiedOn = varModifiedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedBy = varModifiedBy
			
			item.FK_Edificio = varFK_Edificio
			
			item.FK_Piso = varFK_Piso
			
			item.FK_Sala = varFK_Sala
			
			item.NumFactura = varNumFactura
			
			item.FK_Imagem = varFK_Imagem
			
			item.Nome = varNome
			
			item.Fk_Responsavel = varFk_Responsavel
			
			item.Fk_Entidade = varFk_Entidade
			
			item.OutroNumInventario = varOutroNumInventario
			
			item.OutrosElementos = varOutrosElementos
			
			item.NotasAdicionais = varNotasAdicionais
			
			item.ContaSNC = varContaSNC
			
			item.RDF = varRDF
			
			item.DataAmortizTotal = varDataAmortizTotal
			
			item.NSerie = varNSerie
			
		    ' Chooses the user name to save under: the request user when an HTTP context exists,
		    ' otherwise the current thread principal. This lets the same helper run from web
		    ' requests and from code outside them.
		    If HttpContext.Current IsNot Nothing then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
		''' <summary>
		''' Overwrites an existing row identified by the key argument, taking a new value for every
		''' other column just as Insert does. The row is not read from the database first, so
		''' callers must pass the current values of any columns they mean to keep.
		''' </summary>
		Public Shared Sub Update(ByVal varPk_Inventario As Integer,ByVal varNumInventario As Integer,varFk_Fornecedor As Integer, ByVal varDesignacao As String,varFk_ClassificacaoInventario As Integer, varFk_Local As Integer, ByVal varData As DateTime, ByVal varNumRequisicaoOficial As String,varFk_Actividade As Integer, ByVal varClassificacaoEconomica As String, ByVal varClassificacaoPatrimonial As String, ByVal varClassificacaoFuncional As String, ByVal varRefMarca As String, ByVal varModelo As String, ByVal varCor As String,varComprimento As Double,varLargura As Double,varAltura As Double, ByVal varObservacao As String,varCreatedOn As DateTime,varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String,varFK_Edificio As Integer,varFK_Piso As Integer,varFK_Sala As Integer, ByVal varNumFactura As String,varFK_Imagem As Integer, ByVal varNome As String,varFk_Responsavel As Integer,varFk_Entidade As Integer, ByVal varOutroNumInventario As String, ByVal varOutrosElementos As String, ByVal varNotasAdicionais As String, ByVal varContaSNC As String, ByVal varRDF As String,varDataAmortizTotal As DateTime, ByVal varNSerie As String)
		    ' Starts from a new instance rather than loading the row; the key assignment and the
		    ' IsNew change below turn the save into an update.
		    Dim item As New I_Inventario()
		    
			' The key assigned here selects which row Save updates.
			item.Pk_Inventario = varPk_Inventario
			
			item.NumInventario = varNumInventario
				
			item.Fk_Fornecedor = varFk_Fornecedor
				
			item.Designacao = varDesignacao
				
			item.Fk_ClassificacaoInventario = varFk_ClassificacaoInventario
				
			item.Fk_Local = varFk_Local
				
			item.Data = varData
				
			item.NumRequisicaoOficial = varNumRequisicaoOficial
				
			item.Fk_Actividade = varFk_Actividade
				
			item.ClassificacaoEconomica = varClassificacaoEconomica
				
			item.ClassificacaoPatrimonial = varClassificacaoPatrimonial
				
			item.ClassificacaoFuncional = varClassificacaoFuncional
				
			item.RefMarca = varRefMarca
				
			item.Modelo = varModelo
				
			item.Cor = varCor
				
			item.Comprimento = varComprimento
				
			item.Largura = varLargura
				
			item.Altura = varAltura
				
			item.Observacao = varObservacao
				
			' The creation columns are overwritten from the arguments like every other column, so
			' passing fresh values here replaces what the row held.
			item.CreatedOn = varCreatedOn
				
			item.ModifiedOn = varModifiedOn
				
			item.CreatedBy = varCreatedBy
				
			item.ModifiedBy = varModifiedBy
				
			item.FK_Edificio = varFK_Edificio
				
			item.FK_Piso = varFK_Piso
				
			item.FK_Sala = varFK_Sala
				
			item.NumFactura = varNumFactura
				
			item.FK_Imagem = varFK_Imagem
				
			item.Nome = varNome
				
			item.Fk_Responsavel = varFk_Responsavel
				
			item.Fk_Entidade = varFk_Entidade
				
			item.OutroNumInventario = varOutroNumInventario
				
			item.OutrosElementos = varOutrosElementos
				
			item.NotasAdicionais = varNotasAdicionais
				
			item.ContaSNC = varContaSNC
				
			item.RDF = varRDF
				
			item.DataAmortizTotal = varDataAmortizTotal
				
			item.NSerie = varNSerie
				
			' Must come after the constructor and before Save. Clearing the new-row flag that the
			' constructor set makes Save issue an update for the key instead of an insert.
			item.IsNew = false
			
		    ' Same identity selection as in Insert: the request user inside an HTTP context,
		    ' otherwise the thread principal.
		    If HttpContext.Current IsNot Nothing then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
#End Region
	
#Region "Shared Helper Columns"
		
		''' <summary>
		''' Shared helpers return schema columns by position and go through Schema, so the schema is
		''' built on demand. Each index must match the order of Columns.Add in GetTableSchema, so
		''' reordering or inserting a column there means renumbering these. Example: Pk_Inventario
		''' is added first, hence index 0.
		''' </summary>
		Public Shared ReadOnly Property Pk_InventarioColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' NumInventario is the second column added, hence index 1.
		''' </summary>
		Public Shared ReadOnly Property NumInventarioColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		''' <summary>
		''' Fk_Fornecedor is the third column added, hence index 2.
		''' </summary>
		Public Shared ReadOnly Property Fk_FornecedorColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DesignacaoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ClassificacaoInventarioColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_LocalColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		''' <summary>
		''' Data is the seventh column added, hence index 6.
		''' </summary>
		Public Shared ReadOnly Property DataColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumRequisicaoOficialColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ActividadeColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		''' <summary>
		''' Indexes 9 through 14 follow the run of 250-character text columns in build order.
		''' </summary>
		Public Shared ReadOnly Property ClassificacaoEconomicaColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoPatrimonialColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoFuncionalColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property RefMarcaColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModeloColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property CorColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		''' <summary>
		''' The Double columns occupy indexes 15 to 17, in the order Comprimento, Largura, Altura.
		''' </summary>
		Public Shared ReadOnly Property ComprimentoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		Public Shared ReadOnly Property LarguraColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		Public Shared ReadOnly Property AlturaColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		Public Shared ReadOnly Property ObservacaoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		''' <summary>
		''' Indexes 19 through 22 follow the order CreatedOn, ModifiedOn, CreatedBy, ModifiedBy used
		''' in the schema build.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		''' <summary>
		''' Indexes 23 to 25 are the three upper-case FK_ columns, in build order.
		''' </summary>
		Public Shared ReadOnly Property FK_EdificioColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_PisoColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_SalaColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumFacturaColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ImagemColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(27)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(28)
			End Get
		End Property
		
		''' <summary>
		''' Fk_Responsavel is added right after Nome, hence index 29.
		''' </summary>
		Public Shared ReadOnly Property Fk_ResponsavelColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(29)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_EntidadeColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(30)
			End Get
		End Property
		
		Public Shared ReadOnly Property OutroNumInventarioColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(31)
			End Get
		End Property
		
		Public Shared ReadOnly Property OutrosElementosColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(32)
			End Get
		End Property
		
		Public Shared ReadOnly Property NotasAdicionaisColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(33)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaSNCColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(34)
			End Get
		End Property
		
		Public Shared ReadOnly Property RDFColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(35)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataAmortizTotalColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(36)
			End Get
		End Property
		
		''' <summary>
		''' NSerie is the last of the 38 columns added, so 37 is the highest index these helpers
		''' use.
		''' </summary>
		Public Shared ReadOnly Property NSerieColumn As TableSchema.TableColumn
			Get
				Return Schema.Columns(37)
			End Get
		End Property
		
#End Region

#Region "Columns Struct"
	    	''' <summary>
	    	''' Column names held as shared strings. They are the lookup keys for every property
	    	''' getter and setter, and they suit the name-and-value constructor. Each string must
	    	''' equal the ColumnName set in GetTableSchema exactly, including case such as FK_
	    	''' versus Fk_, or the column store finds no column under that name.
	    	''' </summary>
	    	Public Structure Columns
	    	Public x As Integer		
		''' <summary>
		''' Key column name, used by the Pk_Inventario property to read and write the identity
		''' value.
		''' </summary>
		Public Shared Pk_Inventario As String = "Pk_Inventario"
		Public Shared NumInventario As String = "NumInventario"
		Public Shared Fk_Fornecedor As String = "Fk_Fornecedor"
		Public Shared Designacao As String = "Designacao"
		Public Shared Fk_ClassificacaoInventario As String = "Fk_ClassificacaoInventario"
		Public Shared Fk_Local As String = "Fk_Local"
		''' <summary>
		''' Also the key for the DataHasValue getter and setter, which share it with the Data
		''' property.
		''' </summary>
		Public Shared Data As String = "Data"
		Public Shared NumRequisicaoOficial As String = "NumRequisicaoOficial"
		Public Shared Fk_Actividade As String = "Fk_Actividade"
		Public Shared ClassificacaoEconomica As String = "ClassificacaoEconomica"
		Public Shared ClassificacaoPatrimonial As String = "ClassificacaoPatrimonial"
		Public Shared ClassificacaoFuncional As String = "ClassificacaoFuncional"
		Public Shared RefMarca As String = "RefMarca"
		Public Shared Modelo As String = "Modelo"
		Public Shared Cor As String = "Cor"
		Public Shared Comprimento As String = "Comprimento"
		Public Shared Largura As String = "Largura"
		Public Shared Altura As String = "Altura"
		Public Shared Observacao As String = "Observacao"
		Public Shared CreatedOn As String = "CreatedOn"
		Public Shared ModifiedOn As String = "ModifiedOn"
		Public Shared CreatedBy As String = "CreatedBy"
		Public Shared ModifiedBy As String = "ModifiedBy"
		''' <summary>
		''' The upper-case FK_ prefix here matches the schema's ColumnName for these three columns,
		''' while the other references use Fk_.
		''' </summary>
		Public Shared FK_Edificio As String = "FK_Edificio"
		Public Shared FK_Piso As String = "FK_Piso"
		Public Shared FK_Sala As String = "FK_Sala"
		Public Shared NumFactura As String = "NumFactura"
		Public Shared FK_Imagem As String = "FK_Imagem"
		Public Shared Nome As String = "Nome"
		Public Shared Fk_Responsavel As String = "Fk_Responsavel"
		Public Shared Fk_Entidade As String = "Fk_Entidade"
		Public Shared OutroNumInventario As String = "OutroNumInventario"
		Public Shared OutrosElementos As String = "OutrosElementos"
		Public Shared NotasAdicionais As String = "NotasAdicionais"
		Public Shared ContaSNC As String = "ContaSNC"
		Public Shared RDF As String = "RDF"
		Public Shared DataAmortizTotal As String = "DataAmortizTotal"
		''' <summary>
		''' Last entry, matching the last column added in GetTableSchema.
		''' </summary>
		Public Shared NSerie As String = "NSerie"
		
    	End Structure
#End Region
	End Class
End Namespace
