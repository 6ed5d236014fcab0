' Stand-in for the core library's extension modules: only the extensions the parts call.
Imports System.Runtime.CompilerServices

Namespace MilaLia.Core.Extensions

    Public Module Strings

        <Extension()>
        Public Function FormatWith(text As String, ParamArray args As Object()) As String
            Return String.Format(text, args)
        End Function

        ''' <summary>Doubles single quotes, for text placed between quotes in SQL.</summary>
        <Extension()>
        Public Function EscapeToSql(text As String) As String
            Return If(text, "").Replace("'", "''")
        End Function

    End Module

    Public Module Dates

        <Extension()>
        Public Function To_ddmmyyyyhhmmss(d As Date) As String
            Return d.ToString("ddMMyyyyHHmmss")
        End Function

        <Extension()>
        Public Function To_yyyymmdd_ZeroPadded(d As Date) As String
            Return d.ToString("yyyyMMdd")
        End Function

    End Module

    Public Module EnumExtensions

        <Extension()>
        Public Function GetDescription(value As [Enum]) As String
            Return Enums.GetDescription(value)
        End Function

    End Module

End Namespace

Namespace MilaLia.Core.Extensions.Data

    Public Module DataRows

        ''' <summary>The column's value converted to T, or defaultValue when it is missing, NULL or does not convert.</summary>
        <Extension()>
        Public Function [Try](Of T)(row As DataRow, column As String, defaultValue As T) As T
            Try
                If row Is Nothing OrElse Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return defaultValue
                Dim value = row(column)
                If TypeOf value Is T Then Return DirectCast(value, T)
                Dim target = If(Nullable.GetUnderlyingType(GetType(T)), GetType(T))
                If target Is GetType(Boolean) AndAlso TypeOf value Is String Then Return CType(CObj(CBool(value)), T)
                Return CType(Convert.ChangeType(value, target, Globalization.CultureInfo.InvariantCulture), T)
            Catch ex As Exception
                Return defaultValue
            End Try
        End Function

        <Extension()>
        Public Function [Try](row As DataRow, column As String) As Object
            Return [Try](Of Object)(row, column, Nothing)
        End Function

    End Module

    Public Module DataTables

        ''' <summary>The first row's first column converted to T, or defaultValue.</summary>
        <Extension()>
        Public Function FirstCell(Of T)(table As DataTable, defaultValue As T) As T
            If table Is Nothing OrElse table.Rows.Count = 0 OrElse table.Columns.Count = 0 Then Return defaultValue
            Return DataRows.Try(table.Rows(0), table.Columns(0).ColumnName, defaultValue)
        End Function

        Public Function Sort(table As DataTable, sortExpression As String) As DataView
            Dim view = New DataView(table)
            view.Sort = sortExpression
            Return view
        End Function

    End Module

End Namespace

Namespace MilaLia.Core.Extensions.Collections

    Public Module Lists

        ''' <summary>The distinct integer values of one property over the items.</summary>
        Public Function Distinct(Of T)(source As IEnumerable(Of T), propertyName As String) As IEnumerable(Of Integer)
            Dim prop = GetType(T).GetProperty(propertyName)
            Return source.Select(Function(x) CInt(prop.GetValue(x, Nothing))).Distinct().ToList()
        End Function

    End Module

    Public Module Dictionaries

        <Extension()>
        Public Function [Try](Of K, V)(dictionary As Dictionary(Of K, V), key As K, defaultValue As V) As V
            Dim value As V = Nothing
            Return If(dictionary IsNot Nothing AndAlso dictionary.TryGetValue(key, value), value, defaultValue)
        End Function

    End Module

End Namespace
