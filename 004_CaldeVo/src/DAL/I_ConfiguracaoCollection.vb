' Gives a list of I_Configuracao records an in-memory Filter that walks the loaded items from last
' to first and removes each one whose property, found by reflection under a where condition's
' column name, does not equal that condition's value.
Option Strict Off

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities


Namespace DAL
''' <summary>
''' Strongly-typed collection for the I_Configuracao class.
''' </summary>
<Serializable()> _
Public Class I_ConfiguracaoCollection
    Inherits ActiveList(Of I_Configuracao, I_ConfiguracaoCollection)

    ''' <summary>
    ''' Only Equals conditions remove items; an item is dropped at its first failing condition, and
    ''' the same list is returned.
    ''' </summary>
    Public Function Filter() As I_ConfiguracaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As I_Configuracao = Me(i)
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If p.CanRead Then
                    Dim value As Object = p.GetValue(item, Nothing)
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, Where.ParameterValue) Then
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
