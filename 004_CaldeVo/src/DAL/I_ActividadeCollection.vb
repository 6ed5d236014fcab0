' Provides the list class for I_Actividade records, with an in-memory Filter over items already
' loaded. For each item, every where clause's column name is read as a property by reflection and
' compared with Equals; an item failing a clause is removed from the list itself, which is then
' returned.
Imports SubSonic

Namespace DAL
    ''' <summary>
    ''' Controller class for I_Actividade
    ''' </summary>
    <Serializable()> _
    Public Class I_ActividadeCollection
        Inherits ActiveList(Of I_Actividade, I_ActividadeCollection)
        Public Function Filter() As I_ActividadeCollection
            ' Runs from the last index down so removals never shift an index still to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_Actividade = Me(i)
                For Each whereClause As [Where] In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        Select Case whereClause.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, whereClause.ParameterValue) Then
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
