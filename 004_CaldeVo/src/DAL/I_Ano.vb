' Maps the dbo table I_Ano of the Inventario data provider to a SubSonic ActiveRecord class, and
' also supplies an in-memory filterable collection of I_AnoLog records. Every constructor first
' builds or reuses a shared table schema, then either prepares a new record or loads an existing
' row. Typed properties read and write through GetColumnValue and SetColumnValue, keyed by the
' names in the Columns structure. They map database nulls to fixed fallback values, and companion
' HasValue properties detect or force nulls. Static Insert and Update helpers build a record from
' plain arguments and save it under the current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Namespace DAL
''' <summary>
''' This is an ActiveRecord class which wraps the I_Ano table.
''' </summary>
<Serializable()>
Partial Public Class I_Ano
    Inherits ActiveRecord(Of I_Ano)
    
#Region ".ctors and Default Settings"
    
    ''' <summary>
    ''' Applies the code-side column defaults, then flags the record as new so a later Save inserts
    ''' it instead of updating.
    ''' </summary>
    Public Sub New()
      SetSQLProps()
      InitSetDefaults()
      MarkNew()
    End Sub
    
    ''' <summary>
    ''' When useDatabaseDefaults is True, ForceDefaults is used instead of SetDefaults. When it is
    ''' False, no defaults are applied at all. In both cases the record is marked new.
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
    ''' Defaults are applied first, then LoadByKey fills the record from the row whose primary key
    ''' Pk_Ano equals keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
      SetSQLProps()
      InitSetDefaults()
      LoadByKey(keyID)
    End Sub
    
    ''' <summary>
    ''' Same flow as the key constructor, but the row is located by any column name and value, for
    ''' example ("Ano", 2020).
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName,columnValue)
    End Sub
    
    ''' <summary>
    ''' Called from every constructor and from Schema. The IsSchemaInitialized guard inside
    ''' GetTableSchema stops repeat calls from rebuilding the schema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
          GetTableSchema()
    End Sub
    
#End Region

    
#Region "Schema and Query Accessor"
	''' <summary>
	''' Builds the schema on first use while BaseSchema is still Nothing. This lets shared members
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
    ''' Defines the eight columns once per type, stores the result in BaseSchema, and registers it
    ''' with the Inventario provider under the name I_Ano so later queries can resolve it. The order
    ''' of the Add calls fixes the column indexes 0 to 7 that the typed column properties rely on.
    ''' </summary>
    Private Shared Sub GetTableSchema()           
        If Not IsSchemaInitialized Then        
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("I_Ano", TableType.Table, DataService.GetInstance("Inventario"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPkAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPkAno.ColumnName = "Pk_Ano"
            colvarPkAno.DataType = DbType.Int32
            colvarPkAno.MaxLength = 0
            ' Pk_Ano is the only primary key column, and it is auto-increment and non-nullable.
            ' Every other column is declared nullable.
            colvarPkAno.AutoIncrement = true
            colvarPkAno.IsNullable = false
            colvarPkAno.IsPrimaryKey = true
            colvarPkAno.IsForeignKey = false
            colvarPkAno.IsReadOnly = false
            
            schema.Columns.Add(colvarPkAno)
            
            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = false
            colvarAno.IsNullable = true
            colvarAno.IsPrimaryKey = false
            colvarAno.IsForeignKey = false
            colvarAno.IsReadOnly = false
            
            schema.Columns.Add(colvarAno)
            
            Dim colvarFkAnoLog As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkAnoLog.ColumnName = "Fk_AnoLog"
            colvarFkAnoLog.DataType = DbType.String
            ' Fk_AnoLog is a Unicode string capped at 10 characters. CreatedBy and ModifiedBy are
            ' AnsiString, which is non-Unicode, capped at 50.
            colvarFkAnoLog.MaxLength = 10
            colvarFkAnoLog.AutoIncrement = false
            colvarFkAnoLog.IsNullable = true
            colvarFkAnoLog.IsPrimaryKey = false
            colvarFkAnoLog.IsForeignKey = false
            colvarFkAnoLog.IsReadOnly = false
            
            schema.Columns.Add(colvarFkAnoLog)
            
            Dim colvarBloqueado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarBloqueado.ColumnName = "Bloqueado"
            colvarBloqueado.DataType = DbType.Boolean
            colvarBloqueado.MaxLength = 0
            colvarBloqueado.AutoIncrement = false
            colvarBloqueado.IsNullable = true
            colvarBloqueado.IsPrimaryKey = false
            colvarBloqueado.IsForeignKey = false
            colvarBloqueado.IsReadOnly = false
            
            schema.Columns.Add(colvarBloqueado)
            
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
            
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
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
            
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Ano",schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the schema is built if needed before the
    ''' Query is bound to it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region
    
#Region "Props"
    
    <XmlAttribute("Pk_Ano")> _
    Public Property Pk_Ano As Integer
        Get
            ' Read directly as Integer with no null fallback, because the schema declares this
            ' column non-nullable.
            Return GetColumnValue(Of Integer)(Columns.Pk_Ano)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Pk_Ano, value)
        End Set
    End Property
  
    <XmlAttribute("Ano")> _
    Public Property Ano As Integer
        Get
            ' A null Ano reads as 0, so a stored 0 and a null look the same here. Use AnoHasValue
            ' to tell them apart.
            Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this helper flag out of XML serialization, where the real columns appear as
    ''' attributes.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Ano) Is Nothing Then
                Return False
            Else
                return True
            End If
        End Get
        Set
           ' Setting False writes a database null. Setting True writes 0 only when the column is
           ' currently null, leaving an existing value untouched. For example, if Ano is null,
           ' AnoHasValue = True stores 0; if Ano is 2021, AnoHasValue = True keeps 2021.
           Dim currentValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
           If Not value Then
               SetColumnValue(Columns.Ano, Nothing)
               ElseIf value And Not currentValue.HasValue Then
                   SetColumnValue(Columns.Ano, 0)
           End If
        End Set
    End Property
      
    
    <XmlAttribute("Fk_AnoLog")> _
    Public Property Fk_AnoLog As String
        Get
            Return GetColumnValue(Of String)(Columns.Fk_AnoLog)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Fk_AnoLog, value)
        End Set
    End Property
  
    <XmlAttribute("Bloqueado")> _
    Public Property Bloqueado As Boolean
        Get
            ' A null Bloqueado reads as False, indistinguishable from a stored False without
            ' BloqueadoHasValue.
            Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Bloqueado)
            If Not result.HasValue Then
                Return False
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Bloqueado, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property BloqueadoHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Boolean))(Columns.Bloqueado) Is Nothing Then
                Return False
            Else
                return True
            End If
        End Get
        Set
           ' Follows the same pattern as AnoHasValue, with False as the value written when forcing
           ' a null column to have a value.
           Dim currentValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Bloqueado)
           If Not value Then
               SetColumnValue(Columns.Bloqueado, Nothing)
               ElseIf value And Not currentValue.HasValue Then
                   SetColumnValue(Columns.Bloqueado, false)
           End If
        End Set
    End Property
      
    
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            ' A null CreatedOn reads as the fixed fallback DateTime constructed here, not as
            ' DateTime.MinValue.
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not result.HasValue Then
                Return New DateTime(1900,1,1)
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                return True
            End If
        End Get
        Set
           ' Setting True on a null column stores that same fallback DateTime. Afterwards the
           ' getter returns it and CreatedOnHasValue returns True.
           Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
           If Not value Then
               SetColumnValue(Columns.CreatedOn, Nothing)
               ElseIf value And Not currentValue.HasValue Then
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
            ' Uses the same null fallback as CreatedOn, so both audit dates report the same value
            ' when unset.
            Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not result.HasValue Then
                Return New DateTime(1900,1,1)
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                return True
            End If
        End Get
        Set
           ' Follows the same pattern as CreatedOnHasValue, writing the fallback DateTime only
           ' when ModifiedOn is currently null.
           Dim currentValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
           If Not value Then
               SetColumnValue(Columns.ModifiedOn, Nothing)
               ElseIf value And Not currentValue.HasValue Then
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
  
#End Region
    
    
#Region "ObjectDataSource support"
    
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varAno As Integer, ByVal varFk_AnoLog As String, ByVal varBloqueado As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The default constructor applies defaults and marks the record new, so Save inserts it.
        ' Pk_Ano is not set because the column is auto-increment.
        Dim item As I_Ano = New I_Ano()
        item.Ano = varAno
        item.Fk_AnoLog = varFk_AnoLog
        item.Bloqueado = varBloqueado
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' The user name passed to Save comes from the HTTP request's user when running inside a
        ' web request, otherwise from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_Ano As Integer, ByVal varAno As Integer, ByVal varFk_AnoLog As String, ByVal varBloqueado As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Builds a fresh record rather than loading the existing row, so every column, including
        ' the audit ones, takes exactly the passed argument.
        Dim item As I_Ano = New I_Ano()
        item.Pk_Ano = varPk_Ano
        item.Ano = varAno
        item.Fk_AnoLog = varFk_AnoLog
        item.Bloqueado = varBloqueado
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew makes Save write to the existing row identified by Pk_Ano instead of
        ' inserting a new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
    
#Region "Typed Columns"
    
    ''' <summary>
    ''' The typed column accessors index into Schema.Columns by position. Reordering the Add calls
    ''' in GetTableSchema would make them return the wrong column.
    ''' </summary>
    Public Shared ReadOnly Property Pk_AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    
    Public Shared ReadOnly Property Fk_AnoLogColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    
    Public Shared ReadOnly Property BloqueadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    
#End Region
    
    
#Region "Columns Struct"
	''' <summary>
	''' Holds the column-name keys passed to GetColumnValue and SetColumnValue. They are Shared
	''' fields, so they are read through the type, as Columns.Ano.
	''' </summary>
	Public Structure Columns
		Public x As Integer
        Public Shared Pk_Ano As String = "Pk_Ano"
	    Public Shared Ano As String = "Ano"
	    Public Shared Fk_AnoLog As String = "Fk_AnoLog"
	    Public Shared Bloqueado As String = "Bloqueado"
	    Public Shared CreatedOn As String = "CreatedOn"
	    Public Shared CreatedBy As String = "CreatedBy"
	    Public Shared ModifiedOn As String = "ModifiedOn"
	    Public Shared ModifiedBy As String = "ModifiedBy"
	End Structure
	
#End Region
    
End Class

''' <summary>
''' Strongly-typed collection for the I_AnoLog class.
''' </summary>
<Serializable()>
Public Class I_AnoLogCollection
    Inherits ActiveList(Of I_AnoLog, I_AnoLogCollection)
    Public Sub New()
    End Sub
    
    '''<summary>
''' Filters an existing collection based on the set criteria. This is an in-memory filter
''' </summary>
''' <returns>I_AnoLogCollection</returns>
Public Function Filter() As I_AnoLogCollection
        ' Walks backwards so that removing the item at index i does not shift the indexes still to
        ' be visited. For example, with Count 3, removing index 2 leaves indexes 1 and 0 where
        ' they were.
        for i as Integer = Me.Count - 1 to 0 Step -1
            Dim item As I_AnoLog = Me(i)
            ' Each criterion in wheres names a property that is looked up on the item by
            ' reflection. The item's value is then compared with the criterion's ParameterValue.
            For Each column As SubSonic.Where In wheres
                Dim remove As Boolean = False
                Dim propertyInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
                If propertyInfo.CanRead Then
                    Dim propertyValue As Object = propertyInfo.GetValue(item, Nothing)
                    ' Only the Equals comparison can cause removal; an item under any other
                    ' comparison stays in the collection.
                    Select Case column.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals treats two Nothing values as equal and compares boxed
                            ' values with their own types. A boxed Integer 5 therefore does not
                            ' equal a boxed Long 5.
                            If Not Object.Equals(propertyValue, column.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                ' Once an item is removed, its remaining criteria are skipped so it is not removed
                ' again.
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns the same instance, now filtered in place, so the caller's original collection is
        ' changed as well.
        Return Me
    End Function
    
End Class

End Namespace
