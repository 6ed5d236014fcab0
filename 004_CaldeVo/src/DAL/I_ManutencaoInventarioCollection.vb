' A typed SubSonic list of I_ManutencaoInventario records whose Filter removes, in place, the
' items that fail the list's where conditions.
Imports SubSonic

Namespace DAL
<System.Serializable()> _
Public Class I_ManutencaoInventarioCollection
    Inherits ActiveList(Of I_ManutencaoInventario, I_ManutencaoInventarioCollection)
    Public Sub New()
    End Sub
    Public Function Filter() As I_ManutencaoInventarioCollection
        ' Walks backward so removing an item does not shift the indexes still to visit. Exit For
        ' stops testing an item once it is removed, and only Equals conditions ever cause a
        ' removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_ManutencaoInventario = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim _p As System.Reflection.PropertyInfo = item.GetType.GetProperty(w.ColumnName)
                If _p.CanRead Then
                    Dim colvalue As Object = _p.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If (Not Object.Equals(colvalue, w.ParameterValue)) Then
                                remove = True
                            End If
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
