' Holds a list of I_Entidade records and narrows it in memory against the conditions in the
' inherited wheres list.
Imports System.Data
Imports SubSonic

Namespace DAL
<Serializable()> _
Public Class I_EntidadeCollection
    Inherits ActiveList(Of I_Entidade, I_EntidadeCollection)

    Public Function Filter() As I_EntidadeCollection
        ' Walks backwards so that removing an item does not shift the items still to be visited.
        ' Each property is looked up by reflection from the condition's column name. Only Equals
        ' conditions can remove an item, and an item is removed at its first mismatching
        ' condition.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Entidade = Me(i)
            For Each column As Where In wheres

                Dim filtered As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
                If prop.CanRead Then
                    Dim propValue As Object = prop.GetValue(item, Nothing)
                    Select Case column.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(propValue, column.ParameterValue) Then
                                filtered = True
                            End If

                    End Select

                End If


                If filtered Then
                    Me.Remove(item)
                    Exit For
                End If
            Next

        Next

        Return Me
    End Function
End Class
End Namespace
