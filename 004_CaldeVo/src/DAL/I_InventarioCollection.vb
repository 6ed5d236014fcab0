' Holds a list of I_Inventario records through SubSonic's ActiveList and can narrow it in memory:
' Filter checks each item against the stored where conditions by reading, through reflection, the
' property each condition names.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    <Serializable()> _
    Public Class I_InventarioCollection
        Inherits ActiveList(Of I_Inventario, I_InventarioCollection)
#Region ".ctors"
        Public Sub New()
        End Sub
#End Region

#Region "Filter Helpers"
        ''' <summary>
        ''' Walks from the end so that removing an item never shifts the ones not yet visited. Only
        ''' Equals conditions are tested; other comparisons keep the item. An item is dropped at its
        ''' first mismatch, and the list is changed in place, with Me returned for chaining.
        ''' </summary>
        Public Function Filter() As I_InventarioCollection
            For i As Integer = Count - 1 To 0 Step -1
                Dim item As I_Inventario = Me(i)
                For Each w As Where In wheres
                    'if an item does NOT match any of the wheres, remove it
                    Dim shouldRemove As Boolean = False
                    Dim prop As PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        Dim columnValue As Object = prop.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(columnValue, w.ParameterValue) Then
                                    shouldRemove = True
                                End If
                            Case Else
                                Exit Select
                        End Select
                    End If

                    If shouldRemove Then
                        Remove(item)
                        Exit For
                    End If
                Next
            Next

            Return Me
        End Function
#End Region


    End Class
End Namespace
