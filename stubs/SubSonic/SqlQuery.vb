' Stand-in for SubSonic: the query builders (SqlQuery/Select with Constraint, Aggregate, Query,
' InlineQuery), StoredProcedure and the repository behind DAL.DB. Queries become parameterised
' SQL on the TableSchema and run on the provider's database.
Imports System.Text.RegularExpressions

Namespace SubSonic

    Public Class SqlQuery
        Private ReadOnly provider As DataProvider
        Private ReadOnly columns As String()
        Private ReadOnly aggregates As Aggregate()
        Private fromTable As TableSchema.Table
        Private ReadOnly tables As New List(Of TableSchema.Table)
        Private ReadOnly joins As New List(Of String)
        Friend ReadOnly Conditions As New List(Of SubSonic.Where)
        Friend ReadOnly Orders As New List(Of String)

        Friend Sub New(provider As DataProvider, columns As String(), aggregates As Aggregate())
            Me.provider = provider
            Me.columns = If(columns, New String() {})
            Me.aggregates = If(aggregates, New Aggregate() {})
        End Sub

        Public Function From(tbl As TableSchema.Table) As SqlQuery
            fromTable = tbl
            tables.Insert(0, tbl)
            Return Me
        End Function

        Public Function Where(columnName As String) As Constraint
            Return New Constraint(Me, columnName)
        End Function

        Public Function [And](columnName As String) As Constraint
            Return New Constraint(Me, columnName)
        End Function

        Public Function InnerJoin(fromCol As TableSchema.TableColumn, toCol As TableSchema.TableColumn) As SqlQuery
            Return Join("INNER JOIN", fromCol, toCol)
        End Function

        Public Function LeftOuterJoin(fromCol As TableSchema.TableColumn, toCol As TableSchema.TableColumn) As SqlQuery
            Return Join("LEFT OUTER JOIN", fromCol, toCol)
        End Function

        ''' <summary>Joins the table of fromCol on toCol = fromCol.</summary>
        Private Function Join(kind As String, fromCol As TableSchema.TableColumn, toCol As TableSchema.TableColumn) As SqlQuery
            tables.Add(fromCol.Parent)
            joins.Add(" " & kind & " " & fromCol.Parent.QualifiedName & " ON " & toCol.QualifiedName & " = " & fromCol.QualifiedName)
            Return Me
        End Function

        Public Function OrderDesc(ParamArray columnNames As String()) As SqlQuery
            For Each c In columnNames
                Orders.Add(Column(c) & " DESC")
            Next
            Return Me
        End Function

        ''' <summary>A bare column name is qualified with the first table of the query that has it; anything else stays as written.</summary>
        Private Function Column(name As String) As String
            If Not Regex.IsMatch(name, "^\w+$") Then Return name
            Dim col = tables.Select(Function(t) t.GetColumn(name)).FirstOrDefault(Function(c) c IsNot Nothing)
            Return If(col Is Nothing, "[" & name & "]", col.QualifiedName)
        End Function

        Public Function BuildSqlStatement() As String
            Return Build(New List(Of IDataParameter))
        End Function

        Private Function Build(ps As List(Of IDataParameter)) As String
            Dim list As IEnumerable(Of String)
            If aggregates.Length > 0 Then
                list = aggregates.Select(Function(a) a.ToSql())
            ElseIf columns.Length > 0 Then
                list = columns.Select(Function(c) Column(c))
            Else
                list = fromTable.Columns.Select(Function(c) c.QualifiedName)
            End If
            Dim sql = "SELECT " & String.Join(", ", list) & " FROM " & fromTable.QualifiedName & String.Concat(joins)
            Dim conds As New List(Of String)
            For Each w In Conditions
                Dim name = "@w" & ps.Count
                Select Case w.Comparison
                    Case Comparison.In
                        Dim names As New List(Of String)
                        For Each v In CType(w.ParameterValue, IEnumerable)
                            names.Add(name & "_" & names.Count)
                            ps.Add(DataProvider.Param(names(names.Count - 1), v))
                        Next
                        If names.Count = 0 Then names.Add("NULL")
                        conds.Add(Column(w.ColumnName) & " IN (" & String.Join(", ", names) & ")")
                        Continue For
                    Case Comparison.Equals : conds.Add(Column(w.ColumnName) & " = " & name)
                    Case Comparison.NotEquals : conds.Add(Column(w.ColumnName) & " <> " & name)
                    Case Comparison.LessOrEquals : conds.Add(Column(w.ColumnName) & " <= " & name)
                    Case Comparison.NotLike : conds.Add(Column(w.ColumnName) & " NOT LIKE " & name)
                End Select
                ps.Add(DataProvider.Param(name, w.ParameterValue))
            Next
            If conds.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", conds)
            Dim groups = aggregates.Where(Function(a) a.Fn = AggregateFunction.GroupBy).Select(Function(a) a.Column.QualifiedName)
            If groups.Any() Then sql &= " GROUP BY " & String.Join(", ", groups)
            If Orders.Count > 0 Then sql &= " ORDER BY " & String.Join(", ", Orders)
            Return sql
        End Function

        Private ReadOnly Property Db As DataProvider
            Get
                Return If(provider, fromTable.Provider)
            End Get
        End Property

        Public Function ExecuteReader() As IDataReader
            Dim ps As New List(Of IDataParameter)
            Return Db.ExecuteReader(Build(ps), ps)
        End Function

        Public Function ExecuteDataSet() As DataSet
            Dim ps As New List(Of IDataParameter)
            Return Db.ExecuteDataSet(Build(ps), ps)
        End Function

        Public Function ExecuteAsCollection(Of ListType As New)() As ListType
            Dim list As New ListType()
            Using rdr = ExecuteReader()
                DirectCast(list, IActiveList).LoadRows(rdr)
            End Using
            Return list
        End Function

        ''' <summary>The first row as a record, or Nothing when there is none.</summary>
        Public Function ExecuteSingle(Of T As {RecordBase(Of T), New})() As T
            Using rdr = ExecuteReader()
                If Not rdr.Read() Then Return Nothing
                Dim item As New T()
                item.Load(rdr)
                Return item
            End Using
        End Function
    End Class

    Public Class [Select]
        Inherits SqlQuery

        Friend Sub New(provider As DataProvider, columns As String(), aggregates As Aggregate())
            MyBase.New(provider, columns, aggregates)
        End Sub
    End Class

    ''' <summary>Every column of one table; the collections load through it.</summary>
    Public Class Query
        Inherits SqlQuery

        Public Sub New(tbl As TableSchema.Table)
            MyBase.New(tbl.Provider, Nothing, Nothing)
            From(tbl)
        End Sub
    End Class

    ''' <summary>
    ''' Only equality, inequality, less-or-equal, NOT LIKE and IN are offered, fewer than SubSonic's
    ''' Constraint, which also has Like, IsGreaterThan, IsBetweenAnd, IsNull and more.
    ''' </summary>
    Public Class Constraint
        Private ReadOnly query As SqlQuery
        Private ReadOnly columnName As String

        Friend Sub New(query As SqlQuery, columnName As String)
            Me.query = query
            Me.columnName = columnName
        End Sub

        Private Function Add(comparison As Comparison, value As Object) As SqlQuery
            query.Conditions.Add(New SubSonic.Where(columnName, comparison, value))
            Return query
        End Function

        Public Function IsEqualTo(val As Object) As SqlQuery
            Return Add(Comparison.Equals, val)
        End Function

        Public Function IsNotEqualTo(val As Object) As SqlQuery
            Return Add(Comparison.NotEquals, val)
        End Function

        Public Function IsLessThanOrEqualTo(val As Object) As SqlQuery
            Return Add(Comparison.LessOrEquals, val)
        End Function

        Public Function NotLike(val As String) As SqlQuery
            Return Add(Comparison.NotLike, val)
        End Function

        Public Function [In](list As IEnumerable) As SqlQuery
            Return Add(Comparison.In, list)
        End Function
    End Class

    ''' <summary>
    ''' Only GroupBy and Max exist here, while SubSonic's AggregateFunction also has Count, Sum,
    ''' Avg, Min and others.
    ''' </summary>
    Public Enum AggregateFunction
        GroupBy
        Max
    End Enum

    Public Class Aggregate
        Friend ReadOnly Column As TableSchema.TableColumn
        Friend ReadOnly [Alias] As String
        Friend ReadOnly Fn As AggregateFunction

        Public Sub New(column As TableSchema.TableColumn, [alias] As String, fn As AggregateFunction)
            Me.Column = column
            Me.Alias = [alias]
            Me.Fn = fn
        End Sub

        Public Sub New(column As TableSchema.TableColumn, fn As AggregateFunction)
            Me.New(column, fn.ToString() & "Of" & column.ColumnName, fn)
        End Sub

        Friend Function ToSql() As String
            Dim expr = If(Fn = AggregateFunction.GroupBy, Column.QualifiedName, Fn.ToString().ToUpperInvariant() & "(" & Column.QualifiedName & ")")
            Return expr & " AS [" & [Alias] & "]"
        End Function
    End Class

    ''' <summary>A query written as SQL text.</summary>
    Public Class InlineQuery
        Private ReadOnly provider As DataProvider

        Public Sub New()
        End Sub

        Friend Sub New(provider As DataProvider)
            Me.provider = provider
        End Sub

        ''' <summary>Runs on the given provider, else on the provider of the list's item table.</summary>
        Public Function ExecuteAsCollection(Of ListType As New)(sql As String) As ListType
            Dim list As New ListType()
            Dim target = DirectCast(list, IActiveList)
            Using rdr = If(provider, target.Table.Provider).ExecuteReader(sql, Nothing)
                target.LoadRows(rdr)
            End Using
            Return list
        End Function
    End Class

    ''' <summary>Only made, never run, by the callers.</summary>
    Public Class StoredProcedure
        ''' <summary>
        ''' The constructor ignores all three arguments and the class has no members, unlike
        ''' SubSonic's StoredProcedure, which keeps its name and provider, takes parameters and can
        ''' run the procedure.
        ''' </summary>
        Public Sub New(spName As String, provider As DataProvider, schemaName As String)
        End Sub
    End Class

    ''' <summary>The repository hands these out; nothing is called on them.</summary>
    Public Class Update
    End Class

    ''' <summary>
    ''' Insert and Delete, like Update above, have no members here, whereas SubSonic's are query
    ''' builders that produce and run INSERT and DELETE statements.
    ''' </summary>
    Public Class Insert
    End Class

    Public Class Delete
    End Class

    Public Interface ISubSonicRepository
        Function SelectAllColumnsFrom(Of T As {New, RecordBase(Of T)})() As [Select]
        Function [Select]() As [Select]
        Function [Select](ParamArray columns As String()) As [Select]
        Function [Select](ParamArray aggregates As Aggregate()) As [Select]
        Function Update(Of T As {New, RecordBase(Of T)})() As Update
        Function Insert() As Insert
        Function Delete() As Delete
        Function Query() As InlineQuery
    End Interface

    Public Class SubSonicRepository
        Implements ISubSonicRepository
        Private ReadOnly provider As DataProvider

        Public Sub New(provider As DataProvider)
            Me.provider = provider
        End Sub

        Public Function SelectAllColumnsFrom(Of T As {New, RecordBase(Of T)})() As [Select] Implements ISubSonicRepository.SelectAllColumnsFrom
            Return CType([Select]().From(RecordBase(Of T).TableOf()), [Select])
        End Function

        Public Function [Select]() As [Select] Implements ISubSonicRepository.Select
            Return New [Select](provider, Nothing, Nothing)
        End Function

        Public Function [Select](ParamArray columns As String()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](provider, columns, Nothing)
        End Function

        Public Function [Select](ParamArray aggregates As Aggregate()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](provider, Nothing, aggregates)
        End Function

        Public Function Update(Of T As {New, RecordBase(Of T)})() As Update Implements ISubSonicRepository.Update
            Return New Update()
        End Function

        Public Function Insert() As Insert Implements ISubSonicRepository.Insert
            Return New Insert()
        End Function

        Public Function Delete() As Delete Implements ISubSonicRepository.Delete
            Return New Delete()
        End Function

        Public Function Query() As InlineQuery Implements ISubSonicRepository.Query
            Return New InlineQuery(provider)
        End Function
    End Class

End Namespace
