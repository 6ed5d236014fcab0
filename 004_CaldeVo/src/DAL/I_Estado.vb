' Maps the I_Estado table of the "Inventario" data service onto a SubSonic ActiveRecord class,
' I_Estado, and a typed list, I_EstadoCollection, that can prune its loaded items in memory. Every
' constructor and the Schema property first run SetSQLProps, which builds the column schema once
' and registers it with the provider, so queries and column lookups by name work afterwards. Typed
' properties read and write through GetColumnValue and SetColumnValue, keyed by the name strings
' in the Columns structure. The positional column accessors depend on the order in which columns
' are added to the schema. Insert and Update are shared shortcuts that fill a fresh record and
' save it under the current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Estado class.
''' </summary>
<Serializable()> _
Public Class I_EstadoCollection
    Inherits ActiveList(Of I_Estado, I_EstadoCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes, in place, every loaded item that fails any of the collection's where conditions,
    ''' and returns this same list rather than a copy. For example, with three items whose Sigla
    ''' values are "SP", "RJ" and "SP" and one Equals condition on Sigla = "SP", index 2 is kept,
    ''' index 1 is removed and index 0 is kept, leaving two items.
    ''' </summary>
    Public Function Filter() As I_EstadoCollection
        ' Walks from the last index down to 0, so removing an item only shifts positions that have
        ' already been visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Estado = Me(i)
            ' The conditions are ANDed: failing any single one is enough to drop the item.
            For Each wt As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' Each condition's ColumnName must match a public property name of I_Estado
                ' exactly, because the value is read by reflection rather than from the row data.
                Dim prop As System.Reflection.PropertyInfo = item.GetType.GetProperty(wt.ColumnName)
                If prop.CanRead Then
                    Dim propValue As Object = prop.GetValue(item, Nothing)

                    ' Only Equals is evaluated here; any other comparison leaves shouldRemove
                    ' False, so it never removes an item. Object.Equals also needs the boxed types
                    ' to match, so an Integer 5 does not equal a Long 5.
                    Select Case wt.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propValue, wt.ParameterValue) Then
                                shouldRemove = True
                            End If

                    End Select
                End If

                ' After the first failing condition the item is gone, so Exit For skips the
                ' remaining conditions instead of testing a removed item.
                If shouldRemove Then
                    Me.Remove(item)
                    Exit For
                End If

            Next

        Next
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the I_Estado table.
''' </summary>
<Serializable()> _
Public Class I_Estado
    Inherits ActiveRecord(Of I_Estado)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a new, unsaved record with the class-level defaults applied.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Builds a new, unsaved record. Database defaults are forced only when the flag is True; with
    ''' False, no defaults are applied at all, not even those from SetDefaults.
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
    ''' Loads an existing row by primary key. MarkNew is not called, so saving the record afterwards
    ''' targets the loaded row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row whose given column equals the given value, using the column's name as a
    ''' string.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared and idempotent, which is why every constructor can call it first without rebuilding
    ''' the schema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on first access when no instance has been constructed yet, so
            ' shared helpers such as CreateQuery can run on their own.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The IsSchemaInitialized guard makes the column list and the provider registration happen
        ' only once per type.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim _TablesDBSchema as TableSchema.Table
            _TablesDBSchema = New TableSchema.Table("I_Estado", TableType.Table, DataService.GetInstance("Inventario"))
            _TablesDBSchema.Columns = new TableSchema.TableColumnCollection()
            _TablesDBSchema.SchemaName = "dbo"
            'columns

            Dim colvarPK_Estado As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            ' PK_Estado is an auto-increment, non-nullable primary key, so Insert leaves it unset
            ' and the database supplies it.
            colvarPK_Estado.ColumnName = "PK_Estado"
            colvarPK_Estado.DataType = DbType.Int32
            colvarPK_Estado.MaxLength = 0
            colvarPK_Estado.AutoIncrement = true
            colvarPK_Estado.IsNullable = false
            colvarPK_Estado.IsPrimaryKey = true
            colvarPK_Estado.IsForeignKey = false
            colvarPK_Estado.IsReadOnly = false
            ' Columns are added in index order 0 to 8; the *Column accessor properties below read
            ' them back by these positions, so reordering these blocks would change what those
            ' accessors return.
            _TablesDBSchema.Columns.Add(colvarPK_Estado)
                
            Dim colvarSigla As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarSigla.ColumnName = "Sigla"
            colvarSigla.DataType = DbType.AnsiString
            ' Sigla holds at most 10 characters and Descricao at most 255. Both are AnsiString, so
            ' they are sent as non-Unicode text.
            colvarSigla.MaxLength = 10
            colvarSigla.AutoIncrement = false
            colvarSigla.IsNullable = true
            colvarSigla.IsPrimaryKey = false
            colvarSigla.IsForeignKey = false
            colvarSigla.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarSigla)
                
            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = false
            colvarDescricao.IsNullable = true
            colvarDescricao.IsPrimaryKey = false
            colvarDescricao.IsForeignKey = false
            colvarDescricao.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarDescricao)
                
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = false
            colvarCreatedOn.IsNullable = true
            colvarCreatedOn.IsPrimaryKey = false
            colvarCreatedOn.IsForeignKey = false
            colvarCreatedOn.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarCreatedOn)
                
            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = false
            colvarCreatedBy.IsNullable = true
            colvarCreatedBy.IsPrimaryKey = false
            colvarCreatedBy.IsForeignKey = false
            colvarCreatedBy.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarCreatedBy)
                
            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = false
            colvarModifiedOn.IsNullable = true
            colvarModifiedOn.IsPrimaryKey = false
            colvarModifiedOn.IsForeignKey = false
            colvarModifiedOn.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarModifiedOn)
                
            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = false
            colvarModifiedBy.IsNullable = true
            colvarModifiedBy.IsPrimaryKey = false
            colvarModifiedBy.IsForeignKey = false
            colvarModifiedBy.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarModifiedBy)
                
            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = false
            colvarDeletedOn.IsNullable = true
            colvarDeletedOn.IsPrimaryKey = false
            colvarDeletedOn.IsForeignKey = false
            colvarDeletedOn.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarDeletedOn)
                
            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(_TablesDBSchema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = false
            colvarDeletedBy.IsNullable = true
            colvarDeletedBy.IsPrimaryKey = false
            colvarDeletedBy.IsForeignKey = false
            colvarDeletedBy.IsReadOnly = false
            _TablesDBSchema.Columns.Add(colvarDeletedBy)
                
            ' BaseSchema is set before the provider registration, so the Schema property can
            ' return it even while registration is still running.
            BaseSchema = _TablesDBSchema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("Inventario").AddSchema("I_Estado",_TablesDBSchema)
        End If
    End Sub
	
    ''' <summary>
    ''' Returns a query bound to this table's schema; reading Schema builds the schema first if
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
  
    <XmlAttribute("PK_Estado")> _
    Public Property PK_Estado As Integer 
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Estado)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_Estado, value)
        End Set
    End Property
  
    <XmlAttribute("Sigla")> _
    Public Property Sigla As String 
        Get
            Return GetColumnValue(Of String)(Columns.Sigla)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Sigla, value)
        End Set
    End Property
  
    <XmlAttribute("Descricao")> _
    Public Property Descricao As String 
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
  
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime 
        Get
            ' A database NULL is reported as 1900-01-01 rather than Nothing, so callers must use
            ' CreatedOnHasValue to tell a real date from a missing one.
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not colValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return colValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept out of XML serialization, because it mirrors CreatedOn rather than holding its own
    ''' data.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean 
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            ' False stores NULL. True only fills in the 1900-01-01 placeholder when the column is
            ' currently NULL, so an existing date is never overwritten.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else 
                If value And Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End If 
        End Set
    End Property
      
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String 
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property
  
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime 
        Get
            ' Same NULL-to-1900-01-01 mapping as CreatedOn; check ModifiedOnHasValue to detect a
            ' missing date.
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not colValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return colValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean 
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears the column, and True leaves an
            ' existing date untouched.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else 
                If value And Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End If 
        End Set
    End Property
      
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String 
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property
  
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime 
        Get
            ' Same NULL-to-1900-01-01 mapping as CreatedOn; check DeletedOnHasValue to detect a
            ' missing date.
            Dim colValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            If Not colValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return colValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean 
        Get
            Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(value As Boolean)
            ' Same rules as CreatedOnHasValue: False clears the column, and True leaves an
            ' existing date untouched.
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else 
                If value And Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End If 
        End Set
    End Property
      
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String 
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
  
#End Region
	
#Region "ForeignKey Properties"
	
#End Region

#Region "Methods"
	
#Region "Insert Only"
    ''' <summary>
    ''' Inserts a new row from the given values; PK_Estado is left for the database to generate. The
    ''' date parameters are non-nullable DateTime values, so every date column this method writes
    ''' gets a value and never NULL.
    ''' </summary>
    Public Shared Sub Insert(varSigla as String,varDescricao as String,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String)
        Dim item As New I_Estado()
        
        item.Sigla = varSigla
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
	    ' Saves under the web request's user name when running inside ASP.NET; otherwise it uses
	    ' the current thread's principal.
	    If (Web.HttpContext.Current IsNot Nothing) Then
		item.Save(Web.HttpContext.Current.User.Identity.Name)
	    Else
		item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
	    End If
    End Sub
	
#End Region

#Region "Update Only"
    ''' <summary>
    ''' Overwrites every column of the row whose key is varPK_Estado, including the Created* values,
    ''' with the given arguments. No row is read first.
    ''' </summary>
    Public Shared Sub Update(varPK_Estado as Integer,varSigla as String,varDescricao as String,varCreatedOn as DateTime,varCreatedBy as String,varModifiedOn as DateTime,varModifiedBy as String,varDeletedOn as DateTime,varDeletedBy as String)
        Dim item As New I_Estado()
        
        item.PK_Estado = varPK_Estado
        
        item.Sigla = varSigla
        
        item.Descricao = varDescricao
        
        item.CreatedOn = varCreatedOn
        
        item.CreatedBy = varCreatedBy
        
        item.ModifiedOn = varModifiedOn
        
        item.ModifiedBy = varModifiedBy
        
        item.DeletedOn = varDeletedOn
        
        item.DeletedBy = varDeletedBy
        
        ' Clearing IsNew is what makes Save issue an update of the existing key instead of an
        ' insert.
        item.IsNew = false
        
	    ' Same choice of identity as in Insert: the web request's user when present, otherwise the
	    ' current thread's principal.
	    If (Web.HttpContext.Current IsNot Nothing) Then
		item.Save(Web.HttpContext.Current.User.Identity.Name)
	    Else
		item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
	    End If
    End Sub
	
#End Region
	
#End Region

#Region "Columns Struct"
''' <summary>
''' Index 0 is valid only while PK_Estado stays the first column added in GetTableSchema; the
''' accessors below depend on the same ordering.
''' </summary>
Public Shared ReadOnly Property PK_EstadoColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(0)
    End Get
End Property
    
Public Shared ReadOnly Property SiglaColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(1)
    End Get
End Property
    
Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(2)
    End Get
End Property
    
Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(3)
    End Get
End Property
    
Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(4)
    End Get
End Property
    
Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(5)
    End Get
End Property
    
Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(6)
    End Get
End Property
    
Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(7)
    End Get
End Property
    
Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
    Get
        Return Schema.Columns(8)
    End Get
End Property
    
#End Region
	
	
#Region "Columns Struct"
''' <summary>
''' Holds the column names used as keys by the typed properties. These are Shared String fields
''' rather than constants, so they are shared across all instances.
''' </summary>
Public Structure Columns
    
         Dim x As Integer
         Public Shared PK_Estado As String = "PK_Estado"
         Public Shared Sigla As String = "Sigla"
         Public Shared Descricao As String = "Descricao"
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
