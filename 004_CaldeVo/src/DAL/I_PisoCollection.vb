' Gives the I_Piso collection an in-memory filter that removes items failing the collection's
' stored equality conditions.
Imports SubSonic
Imports CaldeVo.DAL
Namespace DAL
<Serializable()> _
Public Class I_PisoCollection
    Inherits ActiveList(Of I_Piso, I_PisoCollection)
    Public Function Filter() As I_PisoCollection

        ' Walks backward so removing an item does not shift the unvisited ones. Only Equals
        ' comparisons are checked, and Exit For stops after one removal.
        For i As Integer = Me.Count - 1 To 0 Step -1

            Dim piso_t As I_Piso = Me(i)

            For Each piso_wt As SubSonic.Where In Me.wheres

                Dim bRemove As Boolean = False

                Dim pi As System.Reflection.PropertyInfo
                ' Each condition names an I_Piso property, which is read by reflection.
                pi = piso_t.GetType().GetProperty(piso_wt.ColumnName)

                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(piso_t, Nothing)
                    Select Case piso_wt.Comparison

                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, piso_wt.ParameterValue) Then
                                bRemove = True
                            End If

                    End Select
                End If
                If bRemove Then
                    Me.Remove(piso_t)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
