' Maps one row of the dbo.I_ConferenciasLog table in the "Inventario" data service onto a SubSonic
' ActiveRecord with typed properties. Every constructor first calls SetSQLProps, which builds the
' column schema once and registers it with the provider. The typed properties then read and write
' column values by the names held in the Columns structure. Nullable integer, boolean and date
' columns expose a plain value that falls back to 0, False or 1 January 1900 on NULL, plus a
' HasValue companion that reports or forces NULL. Shared Insert and Update helpers fill every
' column and save under the current user name.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DAL
    
    ''' <summary>
    ''' SubSonic's ActiveRecord base supplies the column store, Save and the Load methods used
    ''' below; the type parameter binds its shared schema members to this class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ConferenciasLog
        Inherits ActiveRecord(Of I_ConferenciasLog)
        
#Region " Contructors "
        ''' <summary>
        ''' Builds a fresh record. The schema comes first because setting defaults and every
        ''' property lookup need the column list. Client-side defaults follow, then MarkNew, so that
        ''' a later Save issues an INSERT. Insert relies on this constructor.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' With useDatabaseDefaults True, ForceDefaults is used in place of the defaults
        ''' InitSetDefaults would apply. With False no defaults are applied at all, so every column
        ''' starts unset. In both cases the record is still marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        
        ''' <summary>
        ''' Thin wrapper so the constructors share one call that applies the base class defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' Loads the existing row whose primary key PK_ConferenciasLog equals keyID. Defaults are
        ''' set before the load, so any column the load fills replaces them. This constructor does
        ''' not call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads the row matched on an arbitrary column, for example New
        ''' I_ConferenciasLog(Columns.FK_Sala, 12) loads by FK_Sala = 12. Pass names from the
        ''' Columns structure so they match the schema built below.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
#End Region
        
#Region " Schema and Query Accessor  "
        ''' <summary>
        ''' Entry point used by every constructor and by Schema. It only delegates, so the
        ''' build-once guard lives in GetTableSchema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        
        ''' <summary>
        ''' Lazy accessor. If BaseSchema is still unset, as before any instance has been
        ''' constructed, reading Schema triggers the build. This lets shared members such as
        ''' CreateQuery and the column accessors work without an instance.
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
        ''' Builds the column list in a fixed order and publishes it. The IsSchemaInitialized check
        ''' turns repeat calls from later constructors into no-ops once the schema exists.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("I_ConferenciasLog", TableType.Table, DataService.GetInstance("Inventario"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns
                
                Dim colvarPK_ConferenciasLog As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Identity primary key: AutoIncrement tells SubSonic the database supplies this
                ' value on insert. It is the key that LoadByKey and Update work against.
                colvarPK_ConferenciasLog.ColumnName = "PK_ConferenciasLog"
                colvarPK_ConferenciasLog.DataType = DbType.Int32
                colvarPK_ConferenciasLog.MaxLength = 0
                colvarPK_ConferenciasLog.AutoIncrement = True
                colvarPK_ConferenciasLog.IsNullable = False
                colvarPK_ConferenciasLog.IsPrimaryKey = True
                colvarPK_ConferenciasLog.IsForeignKey = False
                colvarPK_ConferenciasLog.IsReadOnly = False
                ' Columns are added in order, and that order is the contract for the index-based
                ' accessors further down: PK_ConferenciasLog is 0, AnoCivil 1, and so on up to
                ' DeletedBy at 14. Inserting or reordering a column here shifts every later index.
                schemaTable.Columns.Add(colvarPK_ConferenciasLog)
                
                Dim colvarAnoCivil As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAnoCivil.ColumnName = "AnoCivil"
                colvarAnoCivil.DataType = DbType.Int32
                colvarAnoCivil.MaxLength = 0
                colvarAnoCivil.AutoIncrement = False
                ' Every column after the key is nullable, which is why the value-type properties
                ' below come with HasValue companions.
                colvarAnoCivil.IsNullable = True
                colvarAnoCivil.IsPrimaryKey = False
                colvarAnoCivil.IsForeignKey = False
                colvarAnoCivil.IsReadOnly = False
                schemaTable.Columns.Add(colvarAnoCivil)
                
                Dim colvarFK_Entidade As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Entidade.ColumnName = "FK_Entidade"
                colvarFK_Entidade.DataType = DbType.Int32
                colvarFK_Entidade.MaxLength = 0
                colvarFK_Entidade.AutoIncrement = False
                colvarFK_Entidade.IsNullable = True
                colvarFK_Entidade.IsPrimaryKey = False
                ' IsForeignKey is False for all the FK_ columns, so the schema records no relation
                ' to other tables for them.
                colvarFK_Entidade.IsForeignKey = False
                colvarFK_Entidade.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Entidade)
                
                Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Edificio.ColumnName = "FK_Edificio"
                colvarFK_Edificio.DataType = DbType.Int32
                colvarFK_Edificio.MaxLength = 0
                colvarFK_Edificio.AutoIncrement = False
                colvarFK_Edificio.IsNullable = True
                colvarFK_Edificio.IsPrimaryKey = False
                colvarFK_Edificio.IsForeignKey = False
                colvarFK_Edificio.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Edificio)
                
                Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Piso.ColumnName = "FK_Piso"
                colvarFK_Piso.DataType = DbType.Int32
                colvarFK_Piso.MaxLength = 0
                colvarFK_Piso.AutoIncrement = False
                colvarFK_Piso.IsNullable = True
                colvarFK_Piso.IsPrimaryKey = False
                colvarFK_Piso.IsForeignKey = False
                colvarFK_Piso.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Piso)
                
                Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFK_Sala.ColumnName = "FK_Sala"
                colvarFK_Sala.DataType = DbType.Int32
                colvarFK_Sala.MaxLength = 0
                colvarFK_Sala.AutoIncrement = False
                colvarFK_Sala.IsNullable = True
                colvarFK_Sala.IsPrimaryKey = False
                colvarFK_Sala.IsForeignKey = False
                colvarFK_Sala.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Sala)
                
                Dim colvarLocal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarLocal.ColumnName = "Local"
                ' AnsiString marks non-Unicode text. MaxLength 2000 is the size SubSonic uses for
                ' this column's parameter.
                colvarLocal.DataType = DbType.AnsiString
                colvarLocal.MaxLength = 2000
                colvarLocal.AutoIncrement = False
                colvarLocal.IsNullable = True
                colvarLocal.IsPrimaryKey = False
                colvarLocal.IsForeignKey = False
                colvarLocal.IsReadOnly = False
                schemaTable.Columns.Add(colvarLocal)
                
                Dim colvarVerificacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarVerificacoes.ColumnName = "Verificacoes"
                colvarVerificacoes.DataType = DbType.AnsiString
                ' Integer.MaxValue gives Verificacoes an effectively unbounded length, unlike the
                ' 2000-character Local.
                colvarVerificacoes.MaxLength = Integer.MaxValue
                colvarVerificacoes.AutoIncrement = False
                colvarVerificacoes.IsNullable = True
                colvarVerificacoes.IsPrimaryKey = False
                colvarVerificacoes.IsForeignKey = False
                colvarVerificacoes.IsReadOnly = False
                schemaTable.Columns.Add(colvarVerificacoes)
                
                Dim colvarTrancado As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTrancado.ColumnName = "Trancado"
                ' Trancado is a nullable boolean, so it has three states: True, False and NULL.
                colvarTrancado.DataType = DbType.Boolean
                colvarTrancado.MaxLength = 0
                colvarTrancado.AutoIncrement = False
                colvarTrancado.IsNullable = True
                colvarTrancado.IsPrimaryKey = False
                colvarTrancado.IsForeignKey = False
                colvarTrancado.IsReadOnly = False
                schemaTable.Columns.Add(colvarTrancado)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' This and the other two DateTime columns accept NULL. Their properties map NULL
                ' to 1 January 1900.
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedOn)
                
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                ' CreatedBy, ModifiedBy and DeletedBy all declare the same 250-character limit.
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarCreatedBy)
                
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
                
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)
                
                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedOn)
                
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedBy)
                
                ' From here on, Schema returns this table. Registering the same table with the
                ' Inventario provider under its name lets queries built elsewhere resolve it.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ConferenciasLog",schemaTable)
            End If
        End Sub
        ''' <summary>
        ''' Starts a SubSonic query against this table. Going through Schema ensures the schema
        ''' exists even if no record has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region
        
#Region " Props "
          
        ''' <summary>
        ''' Non-nullable key property. Setting it matters for Update, which uses it to choose the
        ''' row to overwrite.
        ''' </summary>
        <XmlAttribute("PK_ConferenciasLog")> _
        Public Property PK_ConferenciasLog() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ConferenciasLog)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ConferenciasLog, value)
            End Set
        End Property
        
          
        ''' <summary>
        ''' NULL reads as 0, so a stored 0 and a missing year look the same here; AnoCivilHasValue
        ''' tells them apart. Assigning any Integer stores a non-null value.
        ''' </summary>
        <XmlAttribute("AnoCivil")> _
        Public Property AnoCivil() As Integer
            Get
                ' Read as Integer? so that a NULL column shows up as an empty value before the
                ' fallback to 0.
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoCivil)
                If Not colValue.HasValue Then
                    Return 0
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoCivil, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Reports whether AnoCivil is non-NULL. Setting False stores NULL. Setting True stores 0
        ''' only when the column is NULL and leaves an existing value alone. Examples: if AnoCivil
        ''' is NULL, setting True gives 0. If it is 2015, setting True leaves 2015. Setting False
        ''' gives NULL either way.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoCivilHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.AnoCivil) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoCivil)
                If Not value Then
                    ' Early return: clearing wins regardless of the current value.
                    SetColumnValue(Columns.AnoCivil, Nothing)
                    Return
                End If
                ' Reached only when value is True, so the test reduces to whether the column is
                ' still NULL. And evaluates both operands, which changes nothing here because both
                ' are plain values.
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.AnoCivil, 0)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' Same NULL-to-0 mapping as AnoCivil.
        ''' </summary>
        <XmlAttribute("FK_Entidade")> _
        Public Property FK_Entidade() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Entidade)
                If Not colValue.HasValue Then
                    Return 0
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Entidade, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same three-way behaviour as AnoCivilHasValue, applied to FK_Entidade.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EntidadeHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Entidade) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Entidade)
                If Not value Then
                    SetColumnValue(Columns.FK_Entidade, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_Entidade, 0)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' FK_Edificio also reads NULL as 0.
        ''' </summary>
        <XmlAttribute("FK_Edificio")> _
        Public Property FK_Edificio() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Edificio)
                If Not colValue.HasValue Then
                    Return 0
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Edificio, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting True on a NULL FK_Edificio stores 0; setting False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EdificioHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Edificio) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Edificio)
                If Not value Then
                    SetColumnValue(Columns.FK_Edificio, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_Edificio, 0)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' FK_Piso also reads NULL as 0; check FK_PisoHasValue to tell NULL from a real 0.
        ''' </summary>
        <XmlAttribute("FK_Piso")> _
        Public Property FK_Piso() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Piso)
                If Not colValue.HasValue Then
                    Return 0
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Piso, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Same force-or-clear rule as the other HasValue properties, for FK_Piso.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_PisoHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Piso) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Piso)
                If Not value Then
                    SetColumnValue(Columns.FK_Piso, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_Piso, 0)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' FK_Sala also reads NULL as 0.
        ''' </summary>
        <XmlAttribute("FK_Sala")> _
        Public Property FK_Sala() As Integer
            Get
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Sala)
                If Not colValue.HasValue Then
                    Return 0
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Sala, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting True on a NULL FK_Sala stores 0; setting False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_SalaHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Sala) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Sala)
                If Not value Then
                    SetColumnValue(Columns.FK_Sala, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.FK_Sala, 0)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' String columns need no HasValue companion: NULL comes back as Nothing, and assigning
        ''' Nothing stores NULL.
        ''' </summary>
        <XmlAttribute("Local")> _
        Public Property Local() As String
            Get
                Return GetColumnValue(Of String)(Columns.Local)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Local, value)
            End Set
        End Property
        
          
        ''' <summary>
        ''' Nothing here checks length; the 2000 and Integer.MaxValue limits exist only in the
        ''' schema declaration.
        ''' </summary>
        <XmlAttribute("Verificacoes")> _
        Public Property Verificacoes() As String
            Get
                Return GetColumnValue(Of String)(Columns.Verificacoes)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Verificacoes, value)
            End Set
        End Property
        
          
        ''' <summary>
        ''' NULL reads as False, the same as a stored False; TrancadoHasValue tells them apart.
        ''' </summary>
        <XmlAttribute("Trancado")> _
        Public Property Trancado() As Boolean
            Get
                Dim colValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Trancado)
                If Not colValue.HasValue Then
                    Return False
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Trancado, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Setting True on a NULL column stores False, not True; it only makes the column non-null.
        ''' Example: with Trancado NULL, setting TrancadoHasValue True leaves Trancado reading False
        ''' and TrancadoHasValue reading True.
        ''' </summary>
        <XmlIgnore()> _
        Public Property TrancadoHasValue() As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.Trancado) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Trancado)
                If Not value Then
                    SetColumnValue(Columns.Trancado, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.Trancado, False)
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' NULL reads as midnight on 1 January 1900, which serves as the no-date value. A real
        ''' 1900-01-01 stored in the column reads the same, so CreatedOnHasValue is needed to tell
        ''' them apart.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not colValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                    Return
                End If
                ' Forcing a value on a NULL date stores the same 1 January 1900 the getter returns
                ' for NULL. Reads of CreatedOn therefore look unchanged, while CreatedOnHasValue
                ' turns True.
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' Plain string column; Nothing maps to NULL.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
        
          
        ''' <summary>
        ''' Same 1900 fallback as CreatedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not colValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Forcing True on a NULL ModifiedOn stores 1 January 1900; False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' Plain string column; Nothing maps to NULL.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
        
          
        ''' <summary>
        ''' Same 1900 fallback as CreatedOn; use DeletedOnHasValue to see whether a deletion date is
        ''' actually set.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not colValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return colValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        
        ''' <summary>
        ''' Forcing True on a NULL DeletedOn stores 1 January 1900; False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim colValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                    Return
                End If
                If value And Not colValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        
          
        ''' <summary>
        ''' Plain string column; Nothing maps to NULL.
        ''' </summary>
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
        
        
        
#Region "Shared Methods"
          
        ''' <summary>
        ''' Creates and saves a new row in one call. Every nullable value column is assigned a real
        ''' value, so this helper cannot write NULL into AnoCivil, the FK columns, Trancado or the
        ''' dates. Passing 0 or New DateTime(1900, 1, 1) stores that value. Strings passed as
        ''' Nothing are stored as NULL. The key is not set because the database supplies it.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAnoCivil As Integer,ByVal varFK_Entidade As Integer,ByVal varFK_Edificio As Integer,ByVal varFK_Piso As Integer,ByVal varFK_Sala As Integer,ByVal varLocal As String,ByVal varVerificacoes As String,ByVal varTrancado As Boolean,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
            ' The parameterless constructor marks the record new, so Save below inserts.
            Dim item As I_ConferenciasLog = New I_ConferenciasLog()
            
            item.AnoCivil = varAnoCivil
            
            item.FK_Entidade = varFK_Entidade
            
            item.FK_Edificio = varFK_Edificio
            
            item.FK_Piso = varFK_Piso
            
            item.FK_Sala = varFK_Sala
            
            item.Local = varLocal
            
            item.Verificacoes = varVerificacoes
            
            item.Trancado = varTrancado
            
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.DeletedOn = varDeletedOn
            
            item.DeletedBy = varDeletedBy
            
        
            ' The name passed to Save comes from the current ASP.NET request's user when one
            ' exists, otherwise from the thread's current principal.
            item.Save(If(System.Web.HttpContext.Current IsNot Nothing,System.Web.HttpContext.Current.User.Identity.Name, System.Threading.Thread.CurrentPrincipal.Identity.Name))
        End Sub
        
        ''' <summary>
        ''' Overwrites an existing row without loading it first. A blank record gets every column,
        ''' including the key, and is switched to update mode. Because every column is written,
        ''' callers must pass current values for fields they do not mean to change. As with Insert,
        ''' nullable value columns cannot be set to NULL this way.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ConferenciasLog As Integer,ByVal varAnoCivil As Integer,ByVal varFK_Entidade As Integer,ByVal varFK_Edificio As Integer,ByVal varFK_Piso As Integer,ByVal varFK_Sala As Integer,ByVal varLocal As String,ByVal varVerificacoes As String,ByVal varTrancado As Boolean,ByVal varCreatedOn As DateTime,ByVal varCreatedBy As String,ByVal varModifiedOn As DateTime,ByVal varModifiedBy As String,ByVal varDeletedOn As DateTime,ByVal varDeletedBy As String)
            Dim item As I_ConferenciasLog = New I_ConferenciasLog()
            
                ' The key selects the row the update targets.
                item.PK_ConferenciasLog = varPK_ConferenciasLog
            
                item.AnoCivil = varAnoCivil
            
                item.FK_Entidade = varFK_Entidade
            
                item.FK_Edificio = varFK_Edificio
            
                item.FK_Piso = varFK_Piso
            
                item.FK_Sala = varFK_Sala
            
                item.Local = varLocal
            
                item.Verificacoes = varVerificacoes
            
                item.Trancado = varTrancado
            
                item.CreatedOn = varCreatedOn
            
                item.CreatedBy = varCreatedBy
            
                item.ModifiedOn = varModifiedOn
            
                item.ModifiedBy = varModifiedBy
            
                item.DeletedOn = varDeletedOn
            
                item.DeletedBy = varDeletedBy
            
            ' The constructor called MarkNew. Clearing IsNew makes Save update the row keyed on
            ' PK_ConferenciasLog rather than insert a second row.
            item.IsNew = False
            ' User name is resolved the same way as in Insert.
            item.Save(If(System.Web.HttpContext.Current IsNot Nothing,System.Web.HttpContext.Current.User.Identity.Name, System.Threading.Thread.CurrentPrincipal.Identity.Name))
        End Sub
        
#End Region
        
#Region "Schema Accessor"
        ''' <summary>
        ''' Each index-based accessor returns the column at the position it was added in
        ''' GetTableSchema, so these indices must follow that order. Reading Schema builds the
        ''' schema on first use.
        ''' </summary>
        Public Shared ReadOnly Property PK_ConferenciasLogColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property FK_EntidadeColumn() As TableSchema.TableColumn
            Get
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
                 ' Index 5 is FK_Sala, the sixth column added.
                 Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property LocalColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(6)
            End Get
        End Property
        
        Public Shared ReadOnly Property VerificacoesColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property TrancadoColumn() As TableSchema.TableColumn
            Get
                 ' Index 8 is Trancado, added after the two text columns.
                 Return Schema.Columns(8)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(9)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(10)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(11)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(12)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                 Return Schema.Columns(13)
            End Get
        End Property
        
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                 ' 14 is the last index: the schema holds 15 columns, numbered 0 to 14.
                 Return Schema.Columns(14)
            End Get
        End Property
        
#End Region
        
        ''' <summary>
        ''' Column names used as keys by GetColumnValue and SetColumnValue in every property. Each
        ''' string must equal the ColumnName given in GetTableSchema, or the property would address
        ''' a column the schema does not have.
        ''' </summary>
        Public Structure Columns
            
            Public Reserved As Integer
            
            ''' <summary>
            ''' These are ordinary Shared fields, not constants. Assigning one at run time changes
            ''' the column that every matching property reads and writes.
            ''' </summary>
            Public Shared PK_ConferenciasLog As String = "PK_ConferenciasLog"
            
            Public Shared AnoCivil As String = "AnoCivil"
            
            Public Shared FK_Entidade As String = "FK_Entidade"
            
            Public Shared FK_Edificio As String = "FK_Edificio"
            
            Public Shared FK_Piso As String = "FK_Piso"
            
            Public Shared FK_Sala As String = "FK_Sala"
            
            Public Shared Local As String = "Local"
            
            Public Shared Verificacoes As String = "Verificacoes"
            
            Public Shared Trancado As String = "Trancado"
            
            Public Shared CreatedOn As String = "CreatedOn"
            
            Public Shared CreatedBy As String = "CreatedBy"
            
            Public Shared ModifiedOn As String = "ModifiedOn"
            
            Public Shared ModifiedBy As String = "ModifiedBy"
            
            Public Shared DeletedOn As String = "DeletedOn"
            
            Public Shared DeletedBy As String = "DeletedBy"
            
        End Structure
        
    End Class
    
End Namespace
