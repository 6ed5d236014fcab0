' Holds a list of I_OcorrenciaGestor records through the SubSonic ActiveList base and adds an
' in-memory filter over loaded items.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports SubSonic
Imports System.Xml.Serialization


Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_OcorrenciaGestor class.
	''' </summary>
    <Serializable()> _
	Public Class I_OcorrenciaGestorCollection
        Inherits ActiveList(Of I_OcorrenciaGestor, I_OcorrenciaGestorCollection)
		Public Sub New()
		End Sub
	
        ''' <summary>
        ''' Removes each item failing an Equals condition; other comparisons keep it. Walking
        ''' backwards keeps unvisited indexes valid after removal.
        ''' </summary>
        Public Function Filter() As I_OcorrenciaGestorCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_OcorrenciaGestor = Me(i)
                For Each w As Where In wheres
                    Dim remove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, w.ParameterValue) Then remove = True
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' One failed condition drops the item and skips the rest.
                        Exit For
                    End If
                Next
            Next
            ' Returns this collection itself, not a copy.
            Return Me
        End Function
		
	End Class

End Namespace
