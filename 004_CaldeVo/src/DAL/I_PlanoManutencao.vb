' Maps the dbo.I_PlanoManutencao table of the "Inventario" data provider onto an ActiveRecord
' whose typed properties read and write column values by name. The table schema is built lazily
' once, on the first constructor call or the first Schema read, and is registered with the
' provider so queries can find it. The typed column accessors look columns up by position, so they
' depend on the order in which GetTableSchema adds them. Nullable value columns are exposed as
' non-nullable values with fallbacks, each paired with a HasValue property that reports or clears
' the database null. Shared Insert and Update methods fill a fresh record and save it under the
' current user's name.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Sugar
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_PlanoManutencao table.
''' </summary>
<Serializable()> _
Public Class I_PlanoManutencao
    Inherits ActiveRecord(Of I_PlanoManutencao)
#Region ".ctors and Default Settings"
	
	''' <summary>
	''' Every constructor ensures the schema first. This one then applies the class defaults and
	''' marks the record new, so a later Save inserts a row.
	''' </summary>
	Public Sub New()
	  SetSQLProps()
	  InitSetDefaults()
	  MarkNew()
	End Sub
	
	''' <summary>
	''' With True the database defaults are forced onto the record; with False neither kind of
	''' default is applied, and the record is still marked new.
	''' </summary>
	Public Sub New(useDatabaseDefaults As Boolean)
		SetSQLProps()
		If useDatabaseDefaults Then
			ForceDefaults()
		End If
		MarkNew()
	End Sub
    
    Private Sub InitSetDefaults()
        SetDefaults
    End Sub
    
	''' <summary>
	''' Defaults are applied before loading, so columns filled by LoadByKey override them.
	''' </summary>
	Public Sub New(keyID As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByKey( keyID )
	End Sub
	 
	''' <summary>
	''' Loads the record by matching columnName against columnValue, after the schema and defaults
	''' are in place.
	''' </summary>
	Public Sub New(columnName As String, columnValue As Object)
		SetSQLProps()
		InitSetDefaults
		LoadByParam( columnName,columnValue )
	End Sub
	
	''' <summary>
	''' Shared, so it can be called both from constructors and from the shared Schema property.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
	
#End Region

#Region "Schema and Query Accessor"
	''' <summary>
	''' Reading Schema builds it on demand, so the typed column accessors and CreateQuery work
	''' without a record ever being constructed.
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
        ' The guard makes the schema be built once per type, no matter how many constructors run.
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim schema As New TableSchema.Table("I_PlanoManutencao", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'setup PK column
            
            Dim colvarPKPlanoManutencao As New TableSchema.TableColumn(schema)
            colvarPKPlanoManutencao.ColumnName = "PK_PlanoManutencao"
            colvarPKPlanoManutencao.DataType = DbType.Int32
			colvarPKPlanoManutencao.MaxLength = 0
			' The key is generated by the database, which is why Insert never assigns
			' PK_PlanoManutencao.
			colvarPKPlanoManutencao.AutoIncrement = true
			colvarPKPlanoManutencao.IsNullable = false
			colvarPKPlanoManutencao.IsPrimaryKey = true
			colvarPKPlanoManutencao.IsForeignKey = false
			colvarPKPlanoManutencao.IsReadOnly = false
			
            ' Columns are added in a fixed order: PK at index 0 through DeletedBy at index 11, and
            ' the typed column properties rely on those indexes.
            schema.Columns.Add(colvarPKPlanoManutencao)
            
            Dim colvarDataInicio As New TableSchema.TableColumn(schema)
            colvarDataInicio.ColumnName = "DataInicio"
            colvarDataInicio.DataType = DbType.DateTime
			colvarDataInicio.MaxLength = 0
			colvarDataInicio.AutoIncrement = false
			colvarDataInicio.IsNullable = true
			colvarDataInicio.IsPrimaryKey = false
			colvarDataInicio.IsForeignKey = false
			colvarDataInicio.IsReadOnly = false
			
            schema.Columns.Add(colvarDataInicio)
            
            Dim colvarPeriodicidade As New TableSchema.TableColumn(schema)
            colvarPeriodicidade.ColumnName = "Periodicidade"
            ' Stored as a Double, so Periodicidade may hold fractional values such as 1.5.
            colvarPeriodicidade.DataType = DbType.Double
			colvarPeriodicidade.MaxLength = 0
			colvarPeriodicidade.AutoIncrement = false
			colvarPeriodicidade.IsNullable = true
			colvarPeriodicidade.IsPrimaryKey = false
			colvarPeriodicidade.IsForeignKey = false
			colvarPeriodicidade.IsReadOnly = false
			
            schema.Columns.Add(colvarPeriodicidade)
            
            Dim colvarTitulo As New TableSchema.TableColumn(schema)
            colvarTitulo.ColumnName = "Titulo"
            ' AnsiString maps to a non-Unicode text column, limited here to 255 characters.
            colvarTitulo.DataType = DbType.AnsiString
			colvarTitulo.MaxLength = 255
			colvarTitulo.AutoIncrement = false
			colvarTitulo.IsNullable = true
			colvarTitulo.IsPrimaryKey = false
			colvarTitulo.IsForeignKey = false
			colvarTitulo.IsReadOnly = false
			
            schema.Columns.Add(colvarTitulo)
            
            Dim colvarDescricao As New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
			colvarDescricao.MaxLength = 255
			colvarDescricao.AutoIncrement = false
			colvarDescricao.IsNullable = true
			colvarDescricao.IsPrimaryKey = false
			colvarDescricao.IsForeignKey = false
			colvarDescricao.IsReadOnly = false
			
            schema.Columns.Add(colvarDescricao)
            
            Dim colvarFinalizado As New TableSchema.TableColumn(schema)
            colvarFinalizado.ColumnName = "Finalizado"
            colvarFinalizado.DataType = DbType.Boolean
			colvarFinalizado.MaxLength = 0
			colvarFinalizado.AutoIncrement = false
			colvarFinalizado.IsNullable = true
			colvarFinalizado.IsPrimaryKey = false
			colvarFinalizado.IsForeignKey = false
			colvarFinalizado.IsReadOnly = false
			
            schema.Columns.Add(colvarFinalizado)
            
            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
			colvarCreatedOn.MaxLength = 0
			colvarCreatedOn.AutoIncrement = false
			colvarCreatedOn.IsNullable = true
			colvarCreatedOn.IsPrimaryKey = false
			colvarCreatedOn.IsForeignKey = false
			colvarCreatedOn.IsReadOnly = false
			
            schema.Columns.Add(colvarCreatedOn)
            
            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            ' The audit user columns CreatedBy, ModifiedBy and DeletedBy are limited to 250
            ' characters each.
            colvarCreatedBy.DataType = DbType.AnsiString
			colvarCreatedBy.MaxLength = 250
			colvarCreatedBy.AutoIncrement = false
			colvarCreatedBy.IsNullable = true
			colvarCreatedBy.IsPrimaryKey = false
			colvarCreatedBy.IsForeignKey = false
			colvarCreatedBy.IsReadOnly = false
			
            schema.Columns.Add(colvarCreatedBy)
            
            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
			colvarModifiedOn.MaxLength = 0
			colvarModifiedOn.AutoIncrement = false
			colvarModifiedOn.IsNullable = true
			colvarModifiedOn.IsPrimaryKey = false
			colvarModifiedOn.IsForeignKey = false
			colvarModifiedOn.IsReadOnly = false
			
            schema.Columns.Add(colvarModifiedOn)
            
            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
			colvarModifiedBy.MaxLength = 250
			colvarModifiedBy.AutoIncrement = false
			colvarModifiedBy.IsNullable = true
			colvarModifiedBy.IsPrimaryKey = false
			colvarModifiedBy.IsForeignKey = false
			colvarModifiedBy.IsReadOnly = false
			
            schema.Columns.Add(colvarModifiedBy)
            
            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
			colvarDeletedOn.MaxLength = 0
			colvarDeletedOn.AutoIncrement = false
			colvarDeletedOn.IsNullable = true
			colvarDeletedOn.IsPrimaryKey = false
			colvarDeletedOn.IsForeignKey = false
			colvarDeletedOn.IsReadOnly = false
			
            schema.Columns.Add(colvarDeletedOn)
            
            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
			colvarDeletedBy.MaxLength = 250
			colvarDeletedBy.AutoIncrement = false
			colvarDeletedBy.IsNullable = true
			colvarDeletedBy.IsPrimaryKey = false
			colvarDeletedBy.IsForeignKey = false
			colvarDeletedBy.IsReadOnly = false
			
            schema.Columns.Add(colvarDeletedBy)
            
            ' Stored in the shared BaseSchema before registration, so the Schema property returns
            ' it from then on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_PlanoManutencao",schema)
        End If
    End Sub
    
#End Region

    
#Region "Query Accessor"
	''' <summary>
	''' Building the query through Schema ensures the table definition exists before the query is
	''' made.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region

	
#Region "Props"
	
    <XmlAttribute("PK_PlanoManutencao")> _
    Public Property PK_PlanoManutencao() As Int32
        Get
            ' Reads the key as a non-nullable Int32, matching the column's IsNullable = False.
            Return GetColumnValue(Of Int32)(Columns.PK_PlanoManutencao)
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.PK_PlanoManutencao, value)
        End Set
    End Property
    <XmlAttribute("DataInicio")> _
    Public Property DataInicio() As DateTime
        Get
            ' The column is read as a nullable date so a database null can be detected.
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
            If Not prop.HasValue Then
                ' A null DataInicio reads as 1900-01-01, so a stored 1900-01-01 and a null look
                ' the same here; DataInicioHasValue tells them apart.
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataInicio, value)
        End Set
    End Property
    
      ''' <summary>
      ''' Excluded from XML serialization because it only mirrors whether DataInicio is null.
      ''' </summary>
      <XmlIgnore()> _
      Public Property [DataInicioHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataInicio)
                    ' False writes a database null; True writes 1900-01-01 only when the column is
                    ' null, and an existing date is left as it is.
                    If Not value Then
                      SetColumnValue(Columns.DataInicio, Nothing)
                    ElseIf value And Not prop.HasValue Then
                      SetColumnValue(Columns.DataInicio, New DateTime(1900, 1, 1))
                    End If
                End Set
    End Property
    
    <XmlAttribute("Periodicidade")> _
    Public Property Periodicidade() As Double
        Get
            Dim prop As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Periodicidade)
            ' A null Periodicidade reads as 0, so use PeriodicidadeHasValue to tell a null from a
            ' stored zero.
            If Not prop.HasValue Then
                Return 0
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Periodicidade, value)
        End Set
    End Property
    
      <XmlIgnore()> _
      Public Property [PeriodicidadeHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of Double))(Columns.Periodicidade).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Periodicidade)
                    ' False clears the column to null; True on a null column stores 0, the same
                    ' value the getter returns for null.
                    If Not value Then
                      SetColumnValue(Columns.Periodicidade, Nothing)
                    ElseIf value And Not prop.HasValue Then
                      SetColumnValue(Columns.Periodicidade, 0)
                    End If
                End Set
    End Property
    
    <XmlAttribute("Titulo")> _
    Public Property Titulo() As String
        Get
            ' Text columns are returned as stored, with no fallback, so a null column gives
            ' Nothing.
            Return GetColumnValue(Of String)(Columns.Titulo)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Titulo, value)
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
    <XmlAttribute("Finalizado")> _
    Public Property Finalizado() As Boolean
        Get
            Dim prop As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Finalizado)
            ' A null Finalizado reads as False, indistinguishable from a stored False without
            ' FinalizadoHasValue.
            If Not prop.HasValue Then
                Return False
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Finalizado, value)
        End Set
    End Property
    
      <XmlIgnore()> _
      Public Property [FinalizadoHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of Boolean))(Columns.Finalizado).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Finalizado)
                    ' False nulls the flag; True on a null column stores False, and an existing
                    ' True or False is kept.
                    If Not value Then
                      SetColumnValue(Columns.Finalizado, Nothing)
                    ElseIf value And Not prop.HasValue Then
                      SetColumnValue(Columns.Finalizado, False)
                    End If
                End Set
    End Property
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' Same 1900-01-01 fallback as DataInicio; CreatedOnHasValue reports whether the column
            ' is actually null.
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
      <XmlIgnore()> _
      Public Property [CreatedOnHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                    ' False clears CreatedOn; True fills a null with 1900-01-01 and otherwise
                    ' keeps the stored date.
                    If Not value Then
                      SetColumnValue(Columns.CreatedOn, Nothing)
                    ElseIf value And Not prop.HasValue Then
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
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' A null ModifiedOn reads as 1900-01-01.
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
      <XmlIgnore()> _
      Public Property [ModifiedOnHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                    ' False clears ModifiedOn; True on a null column stores 1900-01-01 and leaves
                    ' an existing date alone.
                    If Not value Then
                      SetColumnValue(Columns.ModifiedOn, Nothing)
                    ElseIf value And Not prop.HasValue Then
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
            Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            ' A null DeletedOn reads as 1900-01-01, so check DeletedOnHasValue before treating the
            ' row as deleted on that date.
            If Not prop.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return prop.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    
      <XmlIgnore()> _
      Public Property [DeletedOnHasValue]() As Boolean
                Get
                    If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                        Return True
                    Else
                        Return False
                    End If
                End Get
                Set(ByVal value As Boolean)
                    Dim prop As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                    ' False clears DeletedOn; True on a null column stores 1900-01-01 and keeps
                    ' any existing date.
                    If Not value Then
                      SetColumnValue(Columns.DeletedOn, Nothing)
                    ElseIf value And Not prop.HasValue Then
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
	

#Region "De/Constructors"
	
	
	''' <summary>
	''' Every parameter is a non-nullable value or a string, so this path cannot insert a null date,
	''' number or flag; for example, DeletedOn gets whatever date the caller passes. The key is
	''' omitted because the database generates it.
	''' </summary>
	Public Shared Sub Insert( varDataInicio As DateTime,varPeriodicidade As Double,varTitulo As String,varDescricao As String,varFinalizado As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
	    ' The parameterless constructor marks the record new, so Save inserts instead of updating.
	    Dim item As New I_PlanoManutencao()
	
		item.DataInicio = varDataInicio
		item.Periodicidade = varPeriodicidade
		item.Titulo = varTitulo
		item.Descricao = varDescricao
		item.Finalizado = varFinalizado
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
	
	    ' In a web request the saving user is the request's identity; otherwise the current
	    ' thread's principal is used.
	    If System.Web.HttpContext.Current IsNot Nothing Then
		  item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
		  item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	
	
	''' <summary>
	''' Overwrites every column of the row identified by varPK_PlanoManutencao, including CreatedOn
	''' and CreatedBy, with the values passed in. Nothing is read from the database first.
	''' </summary>
	Public Shared Sub Update( varPK_PlanoManutencao As Int32,varDataInicio As DateTime,varPeriodicidade As Double,varTitulo As String,varDescricao As String,varFinalizado As Boolean,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
	    ' Starts from a fresh record carrying the class defaults, not from the stored row.
	    Dim item As New I_PlanoManutencao()
	
		item.PK_PlanoManutencao = varPK_PlanoManutencao
		item.DataInicio = varDataInicio
		item.Periodicidade = varPeriodicidade
		item.Titulo = varTitulo
		item.Descricao = varDescricao
		item.Finalizado = varFinalizado
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
	
	  ' Clearing IsNew makes Save update the existing row keyed by PK_PlanoManutencao instead of
	  ' inserting a new one.
	  item.IsNew = False
	
	    ' The user name is taken the same way as in Insert.
	    If System.Web.HttpContext.Current IsNot Nothing Then
		  item.Save(System.Web.HttpContext.Current.User.Identity.Name)
		Else
		  item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
		End If
	End Sub
	

	
#End Region
	
#Region "Typed Columns"

	
	Public Shared ReadOnly Property PK_PlanoManutencaoColumn() As TableSchema.TableColumn
		Get
			' Index 0 is the primary key only because GetTableSchema adds it first; reordering the
			' Columns.Add calls would change what each accessor returns.
			Return Schema.Columns(0)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property DataInicioColumn() As TableSchema.TableColumn
		Get
			' Index 1 is DataInicio, the second column added.
			Return Schema.Columns(1)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property PeriodicidadeColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property TituloColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property FinalizadoColumn() As TableSchema.TableColumn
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
			' Index 10 is DeletedOn and index 11 is DeletedBy, the last two columns added.
			Return Schema.Columns(10)
		End Get
	End Property
	
	
	
	Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
	End Property
	
	
	
#End Region
    
    ''' <summary>
    ''' Holds the column names used by the properties when they call GetColumnValue and
    ''' SetColumnValue; they must match the ColumnName values set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance field, and this one
        ''' satisfies that rule; the column names themselves are all shared.
        ''' </summary>
        Public Reserved As Integer
        Public Shared PK_PlanoManutencao As String = "PK_PlanoManutencao"
        Public Shared DataInicio As String = "DataInicio"
        Public Shared Periodicidade As String = "Periodicidade"
        Public Shared Titulo As String = "Titulo"
        Public Shared Descricao As String = "Descricao"
        Public Shared Finalizado As String = "Finalizado"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
		
    End Structure
	
	
End Class
End Namespace
