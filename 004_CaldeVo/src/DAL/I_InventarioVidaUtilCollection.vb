' Typed SubSonic list of I_InventarioVidaUtil records. Its Filter method removes items in memory
' that fail an Equals where-clause, matching each clause's column name to a property through
' reflection.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_InventarioVidaUtil class.
	''' </summary>
    <Serializable()> _
	Public Class I_InventarioVidaUtilCollection
        Inherits ActiveList(Of I_InventarioVidaUtil, I_InventarioVidaUtilCollection)

        Public Sub New()
        End Sub

        Public Function Filter() As I_InventarioVidaUtilCollection

            ' Walks backwards so removing item i leaves the indexes of items not yet visited
            ' unchanged.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_InventarioVidaUtil = Me.Item(i)

                ' Only Equals clauses cause removal, and any other comparison keeps the item. The
                ' first failing clause removes the item and moves on.
                For Each clause As Where In Me.wheres
                    Dim remove As Boolean = False
                    ' ColumnName must exactly match a property name on the item.
                    Dim pi As PropertyInfo = item.[GetType]().GetProperty(clause.ColumnName)

                    If pi.CanRead Then
                        Dim value As Object = pi.GetValue(item, Nothing)
                        Select Case clause.Comparison
                            Case Comparison.Equals
                                If Not System.Object.Equals(value, clause.ParameterValue) Then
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
	
End NameSpace
