' Provides a typed SubSonic list of I_TipoDespesaAquisicao records. The list can drop, in memory,
' the items that fail its Equals conditions.
Imports SubSonic

Namespace DAL

''' <summary>
''' Strongly-typed collection for the I_TipoDespesaAquisicao class.
''' </summary>
<Serializable()> _
Public Class I_TipoDespesaAquisicaoCollection
    Inherits ActiveList(Of I_TipoDespesaAquisicao, I_TipoDespesaAquisicaoCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Walks backward and removes each item whose reflected property is not equal to an Equals
    ''' condition's value. Other comparison types never remove an item. The method returns this same
    ''' list.
    ''' </summary>
    Public Function Filter() As I_TipoDespesaAquisicaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_TipoDespesaAquisicao = Me(i)
            For Each w As Where In Me.wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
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
