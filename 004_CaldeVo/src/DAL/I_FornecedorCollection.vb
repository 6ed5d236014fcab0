' Gives I_Fornecedor a typed SubSonic list whose Filter prunes already-loaded items in memory
' against the list's where conditions. Only Equals conditions are checked, and each ColumnName
' must match a public property name, since values are read by reflection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Fornecedor class.
''' </summary>
<Serializable()> _
Public Class I_FornecedorCollection
    Inherits ActiveList(Of I_Fornecedor, I_FornecedorCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As I_FornecedorCollection
        ' Walks backwards so removals never shift items that have not been visited yet, and drops
        ' an item at its first failing condition.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Fornecedor = Me(i)
            For Each wt As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType.GetProperty(wt.ColumnName)
                If prop.CanRead Then
                    Dim propValue As Object = prop.GetValue(item, Nothing)

                    Select Case wt.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propValue, wt.ParameterValue) Then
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
