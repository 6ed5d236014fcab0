' Typed SubSonic ActiveList of I_ConfigEtiquetas records. Its Filter method trims the
' already-loaded list in memory by comparing each record's property, found by reflection, against
' the collection's where clauses.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DAL
	
	<Serializable()> _
	Public Class I_ConfigEtiquetasCollection
            Inherits ActiveList(Of I_ConfigEtiquetas, I_ConfigEtiquetasCollection)
        
        Public Sub New()
        End Sub
        
        'BEGIN: Filter methods related to schema.
        Public Function Filter() As I_ConfigEtiquetasCollection
            ' Loop through and remove the item if it does not match any where clause.
            Dim i As Integer = Me.Count - 1
            Dim j As Integer
            ' Walks from the last index down, so removing an item never shifts items still to be
            ' visited.
            Do Until i < 0
                Dim item As I_ConfigEtiquetas = Me(i)
                For j=0 to wheres.Count -1
                    Dim where As Where = wheres(j)
                    Dim shouldRemove As Boolean = False
                    Dim piInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If piInfo.CanRead Then
                        Dim val As Object = piInfo.GetValue(item, Nothing)
                        ' Only Equals clauses can remove an item; any other comparison keeps it.
                        Select Case where.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, where.ParameterValue) Then
                                    shouldRemove = True
                                End If
                            Case Else
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' One failed clause removes the item, so its remaining clauses are
                        ' skipped.
                        Exit For
                    End If
                Next
                i -= 1
            Loop
            Return Me
        End Function
        'END: Filter methods related to schema.

        End Class 
End Namespace
