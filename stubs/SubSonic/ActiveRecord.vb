' Stand-in for SubSonic: the records (RecordBase/ActiveRecord) and collections (ActiveList) the
' generated DAL classes inherit. They load, insert, update and delete rows through SQL built
' from the TableSchema the generated class declares.
Imports System.ComponentModel
Imports System.Globalization

Namespace SubSonic

    Public MustInherit Class RecordBase(Of T As {RecordBase(Of T), New})
        Private Shared _schema As TableSchema.Table
        Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly dirty As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Protected Shared Property BaseSchema As TableSchema.Table
            Get
                Return _schema
            End Get
            Set(value As TableSchema.Table)
                _schema = value
            End Set
        End Property

        Protected Shared ReadOnly Property IsSchemaInitialized As Boolean
            Get
                Return _schema IsNot Nothing AndAlso _schema.Columns IsNot Nothing AndAlso _schema.Columns.Count > 0
            End Get
        End Property

        ''' <summary>The schema of T, built by making one T when no T was made yet.</summary>
        Friend Shared Function TableOf() As TableSchema.Table
            If _schema Is Nothing Then Dim first As New T()
            Return _schema
        End Function

        Public Property IsNew As Boolean = True

        Public Function GetColumnValue(Of CT)(columnName As String) As CT
            Dim v As Object = Nothing
            values.TryGetValue(columnName, v)
            If v Is Nothing OrElse v Is DBNull.Value Then Return Nothing
            If TypeOf v Is CT Then Return DirectCast(v, CT)
            Return DirectCast(Convert.ChangeType(v, If(Nullable.GetUnderlyingType(GetType(CT)), GetType(CT)), CultureInfo.InvariantCulture), CT)
        End Function

        Public Sub SetColumnValue(columnName As String, value As Object)
            values(columnName) = value
            dirty.Add(columnName)
        End Sub

        Public Sub MarkNew()
            IsNew = True
        End Sub

        ''' <summary>Every column starts empty (NULL).</summary>
        Protected Overridable Sub SetDefaults()
            For Each c In _schema.Columns
                If Not values.ContainsKey(c.ColumnName) Then values(c.ColumnName) = Nothing
            Next
        End Sub

        ''' <summary>The columns with a database default get it, evaluated by the database.</summary>
        Protected Sub ForceDefaults()
            Dim cols = _schema.Columns.FindAll(Function(c) Not String.IsNullOrEmpty(c.DefaultSetting))
            If cols.Count = 0 Then Return
            Dim sql = "SELECT " & String.Join(", ", cols.ConvertAll(Function(c) c.DefaultSetting & " AS [" & c.ColumnName & "]"))
            Using rdr = _schema.Provider.ExecuteReader(sql, Nothing)
                rdr.Read()
                For Each c In cols
                    SetColumnValue(c.ColumnName, rdr(c.ColumnName))
                Next
            End Using
        End Sub

        Public Sub LoadByKey(keyID As Object)
            LoadByParam(_schema.PrimaryKey.ColumnName, keyID)
        End Sub

        Public Sub LoadByParam(columnName As String, paramValue As Object)
            Using rdr = New Query(_schema).Where(columnName).IsEqualTo(paramValue).ExecuteReader()
                If rdr.Read() Then Load(rdr)
            End Using
        End Sub

        ''' <summary>Takes the current row of the reader as this record's stored state.</summary>
        Friend Sub Load(rdr As IDataRecord)
            For i = 0 To rdr.FieldCount - 1
                values(rdr.GetName(i)) = If(rdr.IsDBNull(i), Nothing, rdr.GetValue(i))
            Next
            IsNew = False
            dirty.Clear()
        End Sub

        ''' <summary>Inserts a new record (reading back its identity) or updates the changed columns of a stored one.</summary>
        Friend Sub Persist(userName As String)
            If Not IsNew AndAlso dirty.Count = 0 Then Return
            Dim stamp = DateTime.Now
            If IsNew Then Audit("CreatedOn", stamp) : Audit("CreatedBy", userName)
            Audit("ModifiedOn", stamp) : Audit("ModifiedBy", userName)
            Dim pk = _schema.PrimaryKey
            Dim ps As New List(Of IDataParameter)
            Dim names As New List(Of String)
            For Each c In _schema.Columns
                If c.AutoIncrement OrElse Not If(IsNew, values.ContainsKey(c.ColumnName), dirty.Contains(c.ColumnName)) Then Continue For
                ps.Add(DataProvider.Param("@p" & ps.Count, values(c.ColumnName)))
                names.Add("[" & c.ColumnName & "]")
            Next
            If IsNew Then
                Dim id As Long
                _schema.Provider.Execute("INSERT INTO " & _schema.QualifiedName & " (" & String.Join(", ", names) &
                                         ") VALUES (" & String.Join(", ", ps.ConvertAll(Function(p) p.ParameterName)) & ")", ps, id)
                If pk IsNot Nothing AndAlso pk.AutoIncrement Then values(pk.ColumnName) = If(pk.DataType = DbType.Int32, CObj(CInt(id)), id)
            ElseIf names.Count > 0 Then
                Dim sets = names.Select(Function(n, i) n & " = @p" & i)
                ps.Add(DataProvider.Param("@pk", values(pk.ColumnName)))
                _schema.Provider.Execute("UPDATE " & _schema.QualifiedName & " SET " & String.Join(", ", sets) & " WHERE [" & pk.ColumnName & "] = @pk", ps)
            End If
            IsNew = False
            dirty.Clear()
        End Sub

        Private Sub Audit(columnName As String, value As Object)
            If _schema.GetColumn(columnName) IsNot Nothing AndAlso Not String.IsNullOrEmpty(CStr(value)) Then SetColumnValue(columnName, value)
        End Sub
    End Class

    Public MustInherit Class ActiveRecord(Of T As {RecordBase(Of T), New})
        Inherits RecordBase(Of T)

        Public Sub Save()
            Persist("")
        End Sub

        Public Sub Save(userName As String)
            Persist(userName)
        End Sub

        ''' <summary>
        ''' Always a physical DELETE here, whereas SubSonic's static Delete only flags the row when
        ''' the table has a logical-delete column (Deleted or IsDeleted).
        ''' </summary>
        Public Shared Function Delete(keyID As Object) As Integer
            Return Delete(TableOf().PrimaryKey.ColumnName, keyID)
        End Function

        Public Shared Function Delete(columnName As String, value As Object) As Integer
            Dim tbl = TableOf()
            Return tbl.Provider.Execute("DELETE FROM " & tbl.QualifiedName & " WHERE [" & columnName & "] = @p0",
                                        New List(Of IDataParameter) From {DataProvider.Param("@p0", value)})
        End Function
    End Class

    Friend Interface IActiveList
        ReadOnly Property Table As TableSchema.Table
        Sub LoadRows(rdr As IDataReader)
    End Interface

    Public Class ActiveList(Of ItemType As {RecordBase(Of ItemType), New}, ListType As {ActiveList(Of ItemType, ListType), New})
        Inherits BindingList(Of ItemType)
        Implements IActiveList

        Protected wheres As New List(Of SubSonic.Where)
        Private ReadOnly orders As New List(Of String)

        Public Function Where(columnName As String, value As Object) As ListType
            wheres.Add(New SubSonic.Where(columnName, Comparison.Equals, value))
            Return DirectCast(Me, ListType)
        End Function

        Public Function OrderByAsc(columnName As String) As ListType
            orders.Add("[" & columnName & "] ASC")
            Return DirectCast(Me, ListType)
        End Function

        Public Function OrderByDesc(columnName As String) As ListType
            orders.Add("[" & columnName & "] DESC")
            Return DirectCast(Me, ListType)
        End Function

        ''' <summary>Adds the rows of the item table that pass the wheres, in the given order.</summary>
        Public Function Load() As ListType
            Dim q As New Query(RecordBase(Of ItemType).TableOf())
            q.Conditions.AddRange(wheres)
            q.Orders.AddRange(orders)
            Using rdr = q.ExecuteReader()
                LoadRows(rdr)
            End Using
            Return DirectCast(Me, ListType)
        End Function

        ''' <summary>
        ''' Each record is persisted on its own, with no shared transaction, unlike SubSonic's
        ''' BatchSave, which runs the whole batch in one transaction.
        ''' </summary>
        Public Sub BatchSave()
            For Each rec In Me
                rec.Persist("")
            Next
        End Sub

        Public Function GetList() As List(Of ItemType)
            Return New List(Of ItemType)(Me)
        End Function

        Private ReadOnly Property Table As TableSchema.Table Implements IActiveList.Table
            Get
                Return RecordBase(Of ItemType).TableOf()
            End Get
        End Property

        Private Sub LoadRows(rdr As IDataReader) Implements IActiveList.LoadRows
            While rdr.Read()
                Dim rec As New ItemType()
                rec.Load(rdr)
                Add(rec)
            End While
        End Sub
    End Class

    ''' <summary>
    ''' A subset of SubSonic's Comparison, which also has members such as Like, LessThan, NotIn, Is
    ''' and IsNot.
    ''' </summary>
    Public Enum Comparison
        [Equals]
        NotEquals
        GreaterThan
        GreaterOrEquals
        LessOrEquals
        NotLike
        [In]
    End Enum

    ''' <summary>One condition: column, comparison, value.</summary>
    Public Class Where
        Public Property ColumnName As String
        Public Property Comparison As Comparison
        Public Property ParameterValue As Object

        Friend Sub New(columnName As String, comparison As Comparison, value As Object)
            Me.ColumnName = columnName
            Me.Comparison = comparison
            ParameterValue = value
        End Sub
    End Class

End Namespace
