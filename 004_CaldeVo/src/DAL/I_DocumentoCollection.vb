' A list of I_Documento records that can be narrowed in memory by the collection's wheres
' conditions. Filter checks each item's property, found by reflection from the condition's column
' name, and removes the items that fail.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Imports SubSonic
Imports SubSonic.Utilities
Imports System.Reflection

Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Documento class.
''' </summary>
<Serializable()> _
Public Class I_DocumentoCollection
    Inherits ActiveList(Of I_Documento, I_DocumentoCollection)

    Public Sub New()
    End Sub


#Region "Dynamic Filters"
#Region "Filter"
    ''' <summary>
    ''' Walks the items from the last index down to 0, so removing the current item does not shift
    ''' the positions still to be visited. Returns the same instance, now reduced.
    ''' </summary>
    Public Function Filter() As I_DocumentoCollection 'Eliminar da lista
        'iterate the collection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Documento = Me.Item(i)

            For Each w As Where In wheres
                Dim forRemoval As Boolean = False
                Dim myPropInfo As PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)

                If myPropInfo.CanRead Then
                    Dim val As Object = myPropInfo.GetValue(item, Nothing)

                    ' Only Comparison.Equals is handled. With any other comparison, forRemoval
                    ' stays False and the item is kept.
                    Select Case w.Comparison
                    '***Comparação

                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                forRemoval = True
                            End If
                            Exit Select

                    End Select
                End If

                If forRemoval Then
                    Me.Remove(item)

                    ' Once one condition fails, the item has been removed, so its remaining
                    ' conditions are skipped.
                    Exit For
                End If
            Next
        Next


        Return Me
    End Function
#End Region


#End Region

End Class
End Namespace
