' Maps the dbo.I_InventarioAbate table of the "Inventario" data provider to SubSonic active-record
' objects, plus a list type that can prune already loaded rows in memory. The column schema is
' built once into the shared BaseSchema and registered with the provider. The Schema property,
' CreateQuery and the typed column accessors all read that shared schema. Each instance either
' loads a row or marks itself new in its constructor, and exposes every column through a typed
' property that turns a database null into a fixed default. The shared Insert and Update methods
' fill a fresh instance and save it under the current user's name.
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' Collection of I_InventarioAbate
    ''' </summary>
    <Serializable()> _
    Public Class I_InventarioAbateCollection
        Inherits ActiveList(Of I_InventarioAbate, I_InventarioAbateCollection)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Removes in place every loaded item that fails any condition in the inherited wheres
        ''' list, and returns the same list rather than a copy. Only Comparison.Equals conditions
        ''' can remove an item, so an item passes any condition that uses another comparison.
        ''' </summary>
        Public Function Filter() As I_InventarioAbateCollection
            ' Walks from the last index down so that removing the current item never shifts an
            ' index that has not been visited yet.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_InventarioAbate = Me(i)
                For Each w As Where In wheres
                    Dim remove As Boolean = False

                    ' The column name is looked up as a public property of the item by reflection,
                    ' so it must match a property name such as "Fk_Inventario".
                    Dim prop = item.GetType().GetProperty(w.ColumnName)

                    If prop.CanRead Then
                        ' Values come through the property getters, so a null nullable column
                        ' reads as 0 or 1900-01-01. For example, a row with a null Fk_Inventario
                        ' and a condition Fk_Inventario = 0 both give 0, and the row is kept.
                        Dim val = prop.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case Comparison.Equals
                                ' Object.Equals is also type-sensitive. A boxed Integer 5 compared
                                ' with a Long 5 is not equal, so that item would be removed.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' Stops checking the remaining conditions once the item is gone, so the
                        ' item is never removed twice.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the I_InventarioAbate table.
    ''' </summary>
    <Serializable()> _
    Public Class I_InventarioAbate
        Inherits ActiveRecord(Of I_InventarioAbate)

        #Region ".ctors and Default Settings"

        ''' <summary>
        ''' Default constructor for a new row: schema first, then the default values, then the
        ''' new-record mark, so that a later Save inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, no default values are applied at all; only the schema
        ''' is set up and the record is marked new.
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
        ''' Loads an existing row by primary key. MarkNew is not called, so a later Save treats the
        ''' object as an existing row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose named column equals the given value. The defaults are applied first,
        ''' so any column the load does not set keeps its default.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub

        ''' <summary>
        ''' Called by every constructor and by Schema, so the schema is always in place before any
        ''' column value is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub


        #End Region

        #Region "Schema and Query Accessor"

        ''' <summary>
        ''' Builds the schema on first access if nothing has set BaseSchema yet, so shared callers
        ''' such as CreateQuery work before any instance exists.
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
            ' The IsSchemaInitialized guard means the column list is built and registered only
            ' once, whichever constructor or accessor runs first.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_InventarioAbate", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPk_InventarioAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPk_InventarioAbate.ColumnName = "Pk_InventarioAbate"
                colvarPk_InventarioAbate.DataType = DbType.Int32
                colvarPk_InventarioAbate.MaxLength = 0
                ' The key is generated by the database, and Pk_InventarioAbate is the only column
                ' that is neither nullable nor auto-defaulted.
                colvarPk_InventarioAbate.AutoIncrement = True
                colvarPk_InventarioAbate.IsNullable = False
                colvarPk_InventarioAbate.IsPrimaryKey = True
                colvarPk_InventarioAbate.IsForeignKey = False
                colvarPk_InventarioAbate.IsReadOnly = False
                schema.Columns.Add(colvarPk_InventarioAbate)

                Dim colvarFk_Inventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_Inventario.ColumnName = "Fk_Inventario"
                colvarFk_Inventario.DataType = DbType.Int32
                colvarFk_Inventario.MaxLength = 0
                colvarFk_Inventario.AutoIncrement = False
                colvarFk_Inventario.IsNullable = True
                colvarFk_Inventario.IsPrimaryKey = False
                colvarFk_Inventario.IsForeignKey = False
                colvarFk_Inventario.IsReadOnly = False
                schema.Columns.Add(colvarFk_Inventario)

                Dim colvarFk_CodAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_CodAbate.ColumnName = "Fk_CodAbate"
                colvarFk_CodAbate.DataType = DbType.Int32
                colvarFk_CodAbate.MaxLength = 0
                colvarFk_CodAbate.AutoIncrement = False
                colvarFk_CodAbate.IsNullable = True
                colvarFk_CodAbate.IsPrimaryKey = False
                colvarFk_CodAbate.IsForeignKey = False
                colvarFk_CodAbate.IsReadOnly = False
                schema.Columns.Add(colvarFk_CodAbate)

                Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarData.ColumnName = "Data"
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False
                schema.Columns.Add(colvarData)

                Dim colvarReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarReceita.ColumnName = "Receita"
                colvarReceita.DataType = DbType.Double
                colvarReceita.MaxLength = 0
                colvarReceita.AutoIncrement = False
                colvarReceita.IsNullable = True
                colvarReceita.IsPrimaryKey = False
                colvarReceita.IsForeignKey = False
                colvarReceita.IsReadOnly = False
                schema.Columns.Add(colvarReceita)

                Dim colvarClassificacaoReceita As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarClassificacaoReceita.ColumnName = "ClassificacaoReceita"
                ' AnsiString maps to a non-Unicode character column, unlike the String type that
                ' CreatedBy and ModifiedBy use. Both allow at most 250 characters.
                colvarClassificacaoReceita.DataType = DbType.AnsiString
                colvarClassificacaoReceita.MaxLength = 250
                colvarClassificacaoReceita.AutoIncrement = False
                colvarClassificacaoReceita.IsNullable = True
                colvarClassificacaoReceita.IsPrimaryKey = False
                colvarClassificacaoReceita.IsForeignKey = False
                colvarClassificacaoReceita.IsReadOnly = False
                schema.Columns.Add(colvarClassificacaoReceita)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.String
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                Dim colvarFk_MotivoAbate As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFk_MotivoAbate.ColumnName = "Fk_MotivoAbate"
                colvarFk_MotivoAbate.DataType = DbType.Int32
                colvarFk_MotivoAbate.MaxLength = 0
                colvarFk_MotivoAbate.AutoIncrement = False
                colvarFk_MotivoAbate.IsNullable = True
                colvarFk_MotivoAbate.IsPrimaryKey = False
                colvarFk_MotivoAbate.IsForeignKey = False
                colvarFk_MotivoAbate.IsReadOnly = False
                schema.Columns.Add(colvarFk_MotivoAbate)

                ' The order of the Add calls above fixes the column indexes 0 to 10 that the Typed
                ' Columns region reads. Reordering these blocks would make those accessors return
                ' the wrong columns.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_InventarioAbate",schema)
            End If
        End Sub

        ''' <summary>
        ''' Each call returns a new Query built on the shared schema.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

        #End Region

        #Region "Props"

        <XmlAttribute("Pk_InventarioAbate")> _
        Public Property Pk_InventarioAbate() As Integer
            Get
                ' The primary key is read as a plain Integer with no null fallback, unlike the
                ' nullable columns below.
                Return GetColumnValue(Of Integer)(Columns.Pk_InventarioAbate)
            End Get
            Set
                SetColumnValue(Columns.Pk_InventarioAbate, Value)
            End Set
        End Property
        
          
        <XmlAttribute("Fk_Inventario")> _
        Public Property Fk_Inventario() As Integer
            Get
                ' A null column reads as 0, so the getter cannot tell null from a stored 0;
                ' Fk_InventarioHasValue tells them apart.
                Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_Inventario ),0)
            End Get
            Set
                SetColumnValue(Columns.Fk_Inventario, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_InventarioHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_Inventario ) IsNot Nothing, True, False)
	        End Get
            Set
			    ' Setting False clears the column to a database null.
			    If value = False Then SetColumnValue(Columns.Fk_Inventario, Nothing)
				' Setting True fills in 0 only when the column is currently null, so an existing
				' value such as 42 is kept.
				If value = True AndAlso GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_Inventario ) Is Nothing Then SetColumnValue(Columns.Fk_Inventario, 0)
            End Set
        End Property

          
        <XmlAttribute("Fk_CodAbate")> _
        Public Property Fk_CodAbate() As Integer
            Get
                Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_CodAbate ),0)
            End Get
            Set
                SetColumnValue(Columns.Fk_CodAbate, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_CodAbateHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_CodAbate ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.Fk_CodAbate, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_CodAbate ) Is Nothing Then SetColumnValue(Columns.Fk_CodAbate, 0)
            End Set
        End Property

          
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                ' A null date reads as 1 January 1900 rather than DateTime.MinValue; DataHasValue
                ' tells a real date from a null.
                Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.Data ),New DateTime(1900, 1, 1))
            End Get
            Set
                SetColumnValue(Columns.Data, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property DataHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.Data ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.Data, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of DateTime))( Columns.Data ) Is Nothing Then SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
            End Set
        End Property

          
        <XmlAttribute("Receita")> _
        Public Property Receita() As Double
            Get
                ' A null amount reads as 0.0, the same value as a stored zero.
                Return If(GetColumnValue(Of [Nullable](Of Double))( Columns.Receita ),CDbl(0))
            End Get
            Set
                SetColumnValue(Columns.Receita, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ReceitaHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of Double))( Columns.Receita ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.Receita, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of Double))( Columns.Receita ) Is Nothing Then SetColumnValue(Columns.Receita, 0)
            End Set
        End Property

          
        <XmlAttribute("ClassificacaoReceita")> _
        Public Property ClassificacaoReceita() As String
            Get
                ' String columns have no HasValue companion, because the getter returns Nothing
                ' for a null value.
                Return GetColumnValue(Of String)(Columns.ClassificacaoReceita)
            End Get
            Set
                SetColumnValue(Columns.ClassificacaoReceita, Value)
            End Set
        End Property
        
          
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.CreatedOn ),New DateTime(1900, 1, 1))
            End Get
            Set
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.CreatedOn ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.CreatedOn, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of DateTime))( Columns.CreatedOn ) Is Nothing Then SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End Set
        End Property

          
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.ModifiedOn ),New DateTime(1900, 1, 1))
            End Get
            Set
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of DateTime))( Columns.ModifiedOn ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.ModifiedOn, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of DateTime))( Columns.ModifiedOn ) Is Nothing Then SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End Set
        End Property

          
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set
                SetColumnValue(Columns.CreatedBy, Value)
            End Set
        End Property
        
          
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set
                SetColumnValue(Columns.ModifiedBy, Value)
            End Set
        End Property
        
          
        <XmlAttribute("Fk_MotivoAbate")> _
        Public Property Fk_MotivoAbate() As Integer
            Get
                Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_MotivoAbate ),0)
            End Get
            Set
                SetColumnValue(Columns.Fk_MotivoAbate, Value)
            End Set
        End Property
        
        <XmlIgnore()> _
        Public Property Fk_MotivoAbateHasValue() As Boolean
	        Get
		        Return If(GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_MotivoAbate ) IsNot Nothing, True, False)
	        End Get
            Set
			    If value = False Then SetColumnValue(Columns.Fk_MotivoAbate, Nothing)
				If value = True AndAlso GetColumnValue(Of [Nullable](Of Integer))( Columns.Fk_MotivoAbate ) Is Nothing Then SetColumnValue(Columns.Fk_MotivoAbate, 0)
            End Set
        End Property

        #End Region


        #Region "Columns Struct"
        Public Structure Columns
            
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member, and the shared
            ''' name fields below do not count, so this field lets the structure compile.
            ''' </summary>
            Dim x As Integer 
            
            
            
            
            ''' <summary>
            ''' These names are the keys passed to GetColumnValue and SetColumnValue and must match
            ''' the ColumnName values set in GetTableSchema.
            ''' </summary>
            Public shared Pk_InventarioAbate As String = "Pk_InventarioAbate"
            Public shared Fk_Inventario As String = "Fk_Inventario"
            Public shared Fk_CodAbate As String = "Fk_CodAbate"
            Public shared Data As String = "Data"
            Public shared Receita As String = "Receita"
            Public shared ClassificacaoReceita As String = "ClassificacaoReceita"
            Public shared CreatedOn As String = "CreatedOn"
            Public shared ModifiedOn As String = "ModifiedOn"
            Public shared CreatedBy As String = "CreatedBy"
            Public shared ModifiedBy As String = "ModifiedBy"
            Public shared Fk_MotivoAbate As String = "Fk_MotivoAbate"

        End Structure
        #End Region


        #Region "Shared Insert Methods"
		Public Shared Sub Insert(varFk_Inventario As Integer,varFk_CodAbate As Integer,varData As DateTime,varReceita As Double, _
								varClassificacaoReceita As String,varCreatedOn As DateTime,varModifiedOn As DateTime, _
								varCreatedBy As String,varModifiedBy As String,varFk_MotivoAbate As Integer)
			' The default constructor marks the item new, so Save inserts a row and the database
			' assigns Pk_InventarioAbate.
			Dim item As I_InventarioAbate = New I_InventarioAbate()

            ' Each value goes through the plain setters, so Insert always stores a value. Passing
            ' 0 or 1900-01-01 writes that value, not a null.
            item.Fk_Inventario = varFk_Inventario
            item.Fk_CodAbate = varFk_CodAbate
            item.Data = varData
            item.Receita = varReceita
            item.ClassificacaoReceita = varClassificacaoReceita
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedBy = varModifiedBy
            item.Fk_MotivoAbate = varFk_MotivoAbate

            ' In a web request the saving user's name comes from the request's user; elsewhere it
            ' comes from the current thread's principal.
            if System.Web.HttpContext.Current isnot nothing then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
        
        #End Region
        
    	
        #Region "Shared Update Methods"
		Public Shared Sub Update(varPk_InventarioAbate As Integer,varFk_Inventario As Integer,varFk_CodAbate As Integer, _
								varData As DateTime,varReceita As Double,varClassificacaoReceita As String,varCreatedOn As DateTime, _
								varModifiedOn As DateTime,varCreatedBy As String,varModifiedBy As String,varFk_MotivoAbate As Integer)
			' The item is not loaded from the database, so the row's values come only from the
			' arguments below.
			Dim item As I_InventarioAbate = New I_InventarioAbate()

			item.Pk_InventarioAbate = varPk_InventarioAbate
			item.Fk_Inventario = varFk_Inventario
			item.Fk_CodAbate = varFk_CodAbate
			item.Data = varData
			item.Receita = varReceita
			item.ClassificacaoReceita = varClassificacaoReceita
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
			item.Fk_MotivoAbate = varFk_MotivoAbate
			
			' Clearing the new-record mark makes Save update the row whose key is
			' varPk_InventarioAbate instead of inserting one.
			item.IsNew = false
			
			If System.Web.HttpContext.Current IsNot Nothing Then
			    item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
		End Sub
		
        #End Region
        
        #Region "Typed Columns"
        
        Public Shared ReadOnly Property Pk_InventarioAbateColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the first column added in GetTableSchema. ReceitaColumn's index 4
                ' likewise points to the fifth column added.
                Return Schema.Columns(0)
            End Get
        End Property
        
        Public Shared ReadOnly Property Fk_InventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property
        
        Public Shared ReadOnly Property Fk_CodAbateColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property
        
        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property
        
        Public Shared ReadOnly Property ReceitaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property
        
        Public Shared ReadOnly Property ClassificacaoReceitaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property
        
        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property
        
        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property
        
        Public Shared ReadOnly Property Fk_MotivoAbateColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
        
        #End Region	

    End Class
End Namespace
