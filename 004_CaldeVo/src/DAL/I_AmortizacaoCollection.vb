' Holds a strongly typed list of I_Amortizacao records. Filter removes, in place, every item that
' fails the list's stored Equals conditions, reading each named property by reflection.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL

  ''' <summary>
  ''' Strongly-typed collection for the I_Amortizacao class.
  ''' </summary>
  <Serializable()> _
  Public Class I_AmortizacaoCollection
    Inherits ActiveList(Of I_Amortizacao, I_AmortizacaoCollection)
        
    Public Sub New()
    End Sub
    Public Function Filter() As I_AmortizacaoCollection
      ' Walks backward so that removing an item does not shift indices still to be visited. Only
      ' Comparison.Equals can remove an item; Exit For skips a removed item's remaining
      ' conditions.
      for i As Integer = Me.Count - 1 To 0 Step -1
        Dim item As I_Amortizacao = Me(i)
        For Each where As SubSonic.Where In Me.wheres
          Dim remove As Boolean = False
          ' ColumnName is used as a property name, which works because each I_Amortizacao property
          ' is named after its column.
          Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
          If (prop.CanRead) Then
            Dim val As Object = prop.GetValue(item, Nothing)
            Select Case where.Comparison
              Case SubSonic.Comparison.Equals
                If Not Object.Equals(val, where.ParameterValue) Then remove = True
            End Select
          End If
          If remove Then
            Me.Remove(item)
            Exit For
          End If
        Next
      Next
      Return Me
    End Function
    
  End Class

End Namespace
