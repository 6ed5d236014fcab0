Imports System.Data.SqlClient
Imports MilaLia.Core.Shared

Namespace DAL

''' <summary>
''' Small helpers the services share: inline IN lists, splitting id lists, escaping text for SQL,
''' reading numbers, and reading a query into a DataSet on a connection string.
''' </summary>
Public Class UtilService

    ''' <summary>
    ''' "(a, b, c)" for an SQL IN. valuesToInclude, when not empty, goes first: {3, 5} with "-1"
    ''' gives "(-1, 3, 5)"; with "" it gives "(3, 5)".
    ''' </summary>
    Public Shared Function BuildIN(values As IEnumerable(Of Integer), valuesToInclude As String) As String
        Dim parts = values.Select(Function(v) v.ToString())
        If Not String.IsNullOrEmpty(valuesToInclude) Then parts = {valuesToInclude}.Concat(parts)
        Return "(" & String.Join(", ", parts) & ")"
    End Function

    Public Shared Function GetDataSet(ByVal connectionString As String, ByVal query As String) As DataSet
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(query, connectionString)
        da.Fill(ds)
        Return ds
    End Function

    ''' <summary>Doubles single quotes, for text placed between quotes in SQL.</summary>
    Public Shared Function SQLEscapeString(ByVal text As String) As String
        Return If(text, "").Replace("'", "''")
    End Function

    ''' <summary>The number in the text, with "," or "." as decimal mark; 0 when there is none.</summary>
    Public Shared Function CDouble(ByVal text As String) As Double
        Dim value As Double
        Double.TryParse(If(text, "").Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value)
        Return value
    End Function

    ''' <summary>The list cut in order into sublists of at most size items.</summary>
    Public Function GetSplittedList(ByVal list As List(Of Integer), ByVal size As Integer) As List(Of List(Of Integer))
        Dim result As New List(Of List(Of Integer))
        For i As Integer = 0 To list.Count - 1 Step size
            result.Add(list.GetRange(i, Math.Min(size, list.Count - i)))
        Next
        Return result
    End Function

End Class

''' <summary>The database the inventory services read through the SQL helpers.</summary>
Public Class BD_ORIGEM
    Public Const BDInventario As BdItem = BdItem.Inventario
End Class

End Namespace
