' Typed list of I_OcorrEncaminhamento records with an in-memory Filter that removes items failing
' the list's equality where clauses.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_OcorrEncaminhamento class.
	''' </summary>
	<Serializable()> _
	Public Class I_OcorrEncaminhamentoCollection
		Inherits ActiveList(Of I_OcorrEncaminhamento, I_OcorrEncaminhamentoCollection)
		Public Sub New()
		End Sub
		''' <summary>
		''' Mutates the collection in place and returns it. It walks from the end so that removing
		''' item i does not shift items not yet visited.
		''' </summary>
		Public Function Filter() As I_OcorrEncaminhamentoCollection
            for i as Integer = Me.Count - 1 to 0 Step -1		
				Dim item As I_OcorrEncaminhamento = Me(i)
                For Each whereClause As Where In wheres
            	    Dim shouldRemove As Boolean = False
           		    ' The property is found by reflection using the clause's column name, so that
           		    ' name must match a property of I_OcorrEncaminhamento.
           		    Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                    if prop.CanRead
                        Dim thisValue As Object = prop.GetValue(item, nothing)
                        ' Only Equals clauses can remove an item; any other comparison kind leaves
                        ' it in place.
                        Select Case whereClause.Comparison
                        Case SubSonic.Comparison.Equals
                            If not Object.Equals(thisValue, whereClause.ParameterValue) Then shouldRemove = True
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' Stops after the first failing clause so the item is removed once.
                        Exit For
                    End If

                Next
            	
	        Next
            Return Me
        End Function

	End Class
End Namespace
