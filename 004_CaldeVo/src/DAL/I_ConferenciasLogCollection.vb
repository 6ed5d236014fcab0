' Holds a list of I_ConferenciasLog records and can prune it in memory against its stored where
' conditions. Filter removes each item whose property, read by reflection under the condition's
' column name, fails an Equals comparison.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Collections.Generic

Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_ConferenciasLog class.
	''' </summary>
    <Serializable()> _
	Public Class I_ConferenciasLogCollection
        Inherits ActiveList(Of I_ConferenciasLog, I_ConferenciasLogCollection)
		Public Sub New()
		End Sub

        Public Function Filter() As I_ConferenciasLogCollection
            ' Walking from the last index down keeps the remaining indexes valid while Remove
            ' shortens the list. Only Comparison.Equals is evaluated; any other comparison leaves
            ' shouldRemove False.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_ConferenciasLog = Me(i)

                For Each condition As Where In Me.wheres

                    Dim shouldRemove As Boolean = False

                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(condition.ColumnName)

                    If prop.CanRead Then
                        Dim value As Object = prop.GetValue(item, Nothing)

                        Select Case condition.Comparison

                            Case Comparison.Equals
                                If Not Object.Equals(value, condition.ParameterValue) Then
                                    shouldRemove = True
                                End If

                        End Select
                    End If


                    If shouldRemove Then
                        Me.Remove(item)
                        ' One failed condition is enough to remove the item, so the remaining
                        ' conditions for it are skipped.
                        Exit For
                    End If

                Next

            Next

            ' Returns the same pruned instance, so the call can be chained.
            Return Me
        End Function

	End Class

End Namespace
