' Provides a SubSonic list of I_CodAquisicao records whose Filter method removes, in place, every
' loaded record that fails an equality condition in its wheres list, reading each condition's
' property by reflection and returning the same collection.
Option Strict Off
Option Explicit On

Imports SubSonic


Namespace DAL


	''' <summary>
	''' Strongly-typed collection for the I_CodAquisicao class.
	''' </summary>
	<Serializable()> _
	Public Class I_CodAquisicaoCollection
		Inherits ActiveList(Of I_CodAquisicao, I_CodAquisicaoCollection)
		Public Sub New()
		End Sub


		Public Function Filter() As I_CodAquisicaoCollection
			Dim coll As I_CodAquisicaoCollection = Me
			' Iterates backwards so removals do not skip the next record; conditions other than
			' equality never remove anything.
			For i As Integer = coll.Count - 1 To 0 Step -1
				Dim obj As I_CodAquisicao = coll(i)
				For Each whereItem As Where In wheres
					Dim toRemove As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(whereItem.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(obj, Nothing)
						Select Case whereItem.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, whereItem.ParameterValue) Then
									toRemove = True
								End If
						End Select
					End If
					If toRemove Then
						coll.Remove(obj)
						Exit For
					End If
				Next
			Next
			Return coll
		End Function
	End Class

End Namespace
