' Narrows an already loaded I_ErrosConferenciasLog list in memory using the collection's where
' clauses. Each item's property values are read by reflection and compared with each clause.
Imports SubSonic
Imports System.Reflection

#Region "I_ErrosConferenciasLog"

Namespace DAL

    ''' <summary>
    ''' Strongly-typed collection for the I_ErrosConferenciasLog class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ErrosConferenciasLogCollection
        Inherits ActiveList(Of I_ErrosConferenciasLog, I_ErrosConferenciasLogCollection)

        ''' <summary>
        ''' Returns the same instance, modified in place. Only Equals clauses remove items, and any
        ''' other comparison keeps every item. Each clause's ColumnName must name a property of the
        ''' item.
        ''' </summary>
        Public Function Filter() As I_ErrosConferenciasLogCollection
            ' Walks backward so that removing item i does not shift the items still to be checked.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_ErrosConferenciasLog = Me(i)
                For Each clause As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim [property] As PropertyInfo = item.GetType().GetProperty(clause.ColumnName)

                    If [property].CanRead Then
                        Dim val As Object = [property].GetValue(item, Nothing)
                        Select Case clause.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, clause.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If

                    If shouldRemove Then
                        Me.Remove(item)
                        ' One failed clause is enough to remove the item, so its remaining clauses
                        ' are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class

End Namespace

#End Region
