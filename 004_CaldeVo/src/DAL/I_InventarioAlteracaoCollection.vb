' Gives I_InventarioAlteracao rows a SubSonic list type whose Filter method prunes loaded items in
' memory.
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' Collection of I_InventarioAlteracao
    ''' </summary>
    <Serializable()> _
    Public Class I_InventarioAlteracaoCollection
        Inherits ActiveList(Of I_InventarioAlteracao, I_InventarioAlteracaoCollection)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Drops, in place, each item whose public property named by a condition's column is not
        ''' Object.Equals to that condition's value. The check runs only for Equals conditions and
        ''' walks backward so removals never skip an item. Because Object.Equals is type-sensitive,
        ''' a boxed Integer 5 compared with a Long 5 removes the item.
        ''' </summary>
        Public Function Filter() As I_InventarioAlteracaoCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_InventarioAlteracao = Me(i)
                For Each w As Where In wheres
                    Dim remove As Boolean = False

                    Dim prop = item.GetType().GetProperty(w.ColumnName)

                    If prop.CanRead Then
                        Dim val = prop.GetValue(item, Nothing)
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
