' Holds a typed list of I_CentroCustos records and can prune it in memory against the list's where
' conditions. Filter inspects each item by reflecting on the property named by each condition's
' column.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL  
''' <summary>
''' Strongly-typed collection for the I_CentroCustos class.
''' </summary>
<Serializable()> _
Public Class I_CentroCustosCollection
    Inherits ActiveList(Of I_CentroCustos, I_CentroCustosCollection)
    Public Sub New()
    End Sub
    
    ''' <summary>
    ''' Removes, in place, every item that fails an Equals condition, and returns the same list.
    ''' Conditions with any other comparison never remove an item.
    ''' </summary>
    Public Function Filter() As I_CentroCustosCollection
        ' Walking from the last index down keeps removals from shifting items not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_CentroCustos = Me(i)
            For Each condition As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(condition.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    Select Case condition.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, condition.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' One failing condition is enough, so the remaining conditions for this item
                    ' are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
    
End Class

End Namespace
