' Removes from a loaded list of I_PlanoManutIntervencoes records the items that fail the
' collection's stored Where conditions, by reading each item's property through reflection, and
' returns the same pruned list.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Sugar

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_PlanoManutIntervencoes class.
''' </summary>
<Serializable()> _
Public Class I_PlanoManutIntervencoesCollection
    Inherits ActiveList(Of I_PlanoManutIntervencoes, I_PlanoManutIntervencoesCollection)
	Public Sub New()
	End Sub
	
	''' <summary>
	''' Only Comparison.Equals conditions can remove an item; conditions with any other comparison
	''' never remove one.
	''' </summary>
	Public Function Filter() As I_PlanoManutIntervencoesCollection
        ' Walks backwards so removing item i leaves the indexes of the items still to be visited
        ' unchanged.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_PlanoManutIntervencoes = Me(i)
            For Each whereExpression As Where In wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereExpression.ColumnName)
                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(item, Nothing)
                    Select Case whereExpression.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, whereExpression.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Stops testing the conditions as soon as one fails, because the item is
                    ' already gone.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
	
End Class
End Namespace
