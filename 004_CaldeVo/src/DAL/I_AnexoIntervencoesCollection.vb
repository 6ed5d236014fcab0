' Holds a strongly typed SubSonic list of I_AnexoIntervencoes records and can narrow it in memory
' by the list's own equality conditions.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_AnexoIntervencoes class.
    ''' </summary>
    <Serializable()> _
    Public Class I_AnexoIntervencoesCollection
        Inherits ActiveList(Of I_AnexoIntervencoes, I_AnexoIntervencoesCollection)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Walks backwards so that removals never shift unvisited items. An item is dropped at the
        ''' first Equals condition whose same-named property value differs from the parameter value;
        ''' other comparison kinds never remove anything. Returns this same list.
        ''' </summary>
        Public Function Filter() As I_AnexoIntervencoesCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_AnexoIntervencoes = Me(i)


                For Each where As Where In Me.wheres

                    Dim remove As Boolean = False
                    Dim p As PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If p.CanRead Then
                        Dim itemValue As Object = p.GetValue(item, Nothing)
                        Select Case where.Comparison

                            Case Comparison.Equals
                                If Not (Object.Equals(itemValue, where.ParameterValue)) Then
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
