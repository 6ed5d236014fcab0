' Typed list of I_Ocorrencia records whose Filter prunes items in memory against the list's where
' clauses, reading each clause's column by reflection on a property of the same name.
Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_Ocorrencia class.
    ''' </summary>
    <Serializable()> _
    Public Class I_OcorrenciaCollection
        Inherits ActiveList(Of I_Ocorrencia, I_OcorrenciaCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Walks backward so removing an item never shifts the unvisited ones; an item goes at its
        ''' first failing clause. Only Equals is evaluated, so other comparisons keep every item.
        ''' Returns this same reduced list.
        ''' </summary>
        Public Function Filter() As I_OcorrenciaCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim ocorrencia As I_Ocorrencia = Me(i)
                For Each whereClause As Where In wheres
                    Dim shouldRemove As Boolean = False
                    Dim p = ocorrencia.GetType().GetProperty(whereClause.ColumnName)
                    If p.CanRead Then
                        Dim value As Object = p.GetValue(ocorrencia, Nothing)
                        Select Case whereClause.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(value, whereClause.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If

                    If shouldRemove Then
                        Me.Remove(ocorrencia)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class

End Namespace
