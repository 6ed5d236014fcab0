' Holds I_Responsavel records and can trim itself in memory against the collection's where
' conditions. Filter keeps only items whose named property equals the value of each Equals
' condition, and it returns the same collection.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DAL
    ''' <summary>
    ''' Strongly-typed collection for the I_Responsavel class.
    ''' </summary>
    <Serializable()> _
    Public Class I_ResponsavelCollection
        Inherits ActiveList(Of I_Responsavel, I_ResponsavelCollection)

        Public Sub New()
        End Sub

		Public Function Filter() As I_ResponsavelCollection
			' Walks backward so removing an item does not shift the indexes still to be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As I_Responsavel = Me(i)

				For Each w As SubSonic.Where In Me.wheres
					Dim shouldRemove As Boolean = False
					' Looks up the property by the condition's column name through reflection.
					Dim objectPropertyInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If objectPropertyInfo.CanRead Then
						Dim objectValue As Object = objectPropertyInfo.GetValue(item, Nothing)

						' Only Equals can mark an item for removal. The other listed comparisons
						' leave shouldRemove False.
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								shouldRemove = Not Object.Equals(objectValue, w.ParameterValue)
								Exit Select
							Case SubSonic.Comparison.GreaterOrEquals
								Exit Select
							Case SubSonic.Comparison.GreaterThan
								Exit Select
							Case SubSonic.Comparison.In
								Exit Select
						End Select
					End If

					If shouldRemove Then
						Me.Remove(item)
						' Stops checking further conditions once the item has been removed.
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
    End Class
End Namespace
