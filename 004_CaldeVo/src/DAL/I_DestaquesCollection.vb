Imports System.Reflection
Imports SubSonic

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Destaques class.
''' </summary>
<Serializable()> _
Public Class I_DestaquesCollection
    Inherits ActiveList(Of I_Destaques, I_DestaquesCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters in place and returns the same collection. An item is removed as soon as one Equals
    ''' condition fails, and other comparisons never remove anything.
    ''' </summary>
    Public Function Filter() As I_DestaquesCollection
        ' Walks backwards so that removals do not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Destaques = Me(i)
            For Each w As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                ' ColumnName must name a public property of the item. A value of Nothing equals
                ' only a parameter value of Nothing.
                Dim pi As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim propVal As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propVal, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
