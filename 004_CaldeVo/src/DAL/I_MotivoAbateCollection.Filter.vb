' Removes from this collection, in place, each item whose property named in a Where differs by
' Object.Equals from that Where's value, and returns the same collection. A comparison other than
' Equals never removes an item.
Namespace DAL
	Partial Public Class I_MotivoAbateCollection
        Public Function Filter() As I_MotivoAbateCollection
            ' Walking down from the last index keeps Remove from shifting items not yet visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim o As I_MotivoAbate = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(o, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not System.Object.Equals(val, w.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(o)
                        Exit For
                    End If
                Next


            Next
            Return Me
        End Function

	End Class
End Namespace
