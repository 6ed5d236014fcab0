' Holds a list of I_Ano records and narrows it in memory. Filter drops each item whose named
' property fails an Equals condition in the inherited wheres list, then returns the same list.
' Conditions with any other comparison type remove nothing.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
<Serializable()> _
Public Class I_AnoCollection
    Inherits ActiveList(Of I_Ano, I_AnoCollection)

    Public Sub New()
    End Sub
    
    Public Function Filter() As I_AnoCollection
        ' Walks backwards so that removing an item leaves the indexes of items not yet visited
        ' unchanged.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Ano = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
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
