' Gives the I_CodAbate records a typed list with an in-memory Filter that removes each loaded item
' failing an equality condition in wheres and returns the same list.
#Region "Imports"
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
#End Region
Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_CodAbate class.
''' </summary>
    <Serializable()> _
	Public Class I_CodAbateCollection
        Inherits ActiveList(Of I_CodAbate, I_CodAbateCollection)

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Walks from the last item backwards so removals do not skip entries; only Equals
        ''' conditions remove an item, other comparisons are ignored, and the column name must equal
        ''' a property name on the record.
        ''' </summary>
        Public Function Filter() As I_CodAbateCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_CodAbate = Me(i)
                For Each w As Where In wheres
                    Dim shouldRemove As Boolean = False
                    Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim colvalue As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(colvalue, w.ParameterValue) Then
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
