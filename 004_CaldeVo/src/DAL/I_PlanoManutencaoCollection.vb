' Holds I_PlanoManutencao records and narrows the loaded list in memory against the collection's
' Where conditions, without another database query. Filter changes this instance and returns it
' for chaining.
Option Strict On
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

namespace DAL
	''' <summary>
	''' Collection of I_PlanoManutencao
	''' </summary>
    <Serializable()> _
    Public Class I_PlanoManutencaoCollection
        Inherits ActiveList(Of I_PlanoManutencao, I_PlanoManutencaoCollection)
	    
	    Public Sub New()
	    End Sub
		
		
		Public Function Filter() As I_PlanoManutencaoCollection
            ' Walks from the end so removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_PlanoManutencao = Me(i)
                For Each wh As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' Each condition's ColumnName is looked up by reflection as a property name on
                    ' the item.
                    Dim prop As PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)

                        ' Only Equals is handled; any other comparison never removes an item.
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, wh.ParameterValue) Then
                                    shouldRemove = True
                                End If
                                Exit Select
                        End Select
                    End If
                    ' One failing condition is enough; the remaining conditions for this item are
                    ' skipped.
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
