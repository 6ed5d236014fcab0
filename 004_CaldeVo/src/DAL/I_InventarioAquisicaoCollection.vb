' Typed list of I_InventarioAquisicao records whose Filter method applies the list's stored where
' conditions in memory.
Imports SubSonic
Imports CaldeVo.DAL

Namespace DAL
<Serializable()> _
Public Class I_InventarioAquisicaoCollection
    Inherits ActiveList(Of I_InventarioAquisicao, I_InventarioAquisicaoCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Keeps only the items whose property, named by each Where, equals its ParameterValue; other
    ''' comparisons are ignored. Walking down from the last index means a removal never shifts items
    ''' not yet visited.
    ''' </summary>
    Public Function Filter() As I_InventarioAquisicaoCollection
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As I_InventarioAquisicao = Me(i)
            For Each wt As Where In Me.wheres
                Dim remove As Boolean = False
                Dim propinfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(wt.ColumnName)
                If propinfo.CanRead Then
                    Dim value As [Object] = propinfo.GetValue(item, Nothing)
                    Select Case wt.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also requires matching types: an Integer 5 against a
                            ' Long 5 counts as unequal.
                            If Not [Object].Equals(value, wt.ParameterValue) Then
                                remove = True
                            End If
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once one condition fails the item is removed, so its remaining conditions
                    ' are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
