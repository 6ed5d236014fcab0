' Holds a SubSonic list of I_Log records and filters it in memory against the list's stored Where
' conditions, removing each item whose named property fails an Equals comparison.
Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
	<Serializable()> _
	Public Class I_LogCollection
		Inherits ActiveList(Of I_Log, I_LogCollection)
		Public Sub New()
		End Sub


		Public Function Filter() As I_LogCollection
			' Walks backwards, so removing an item never shifts the indexes still to visit. Any
			' comparison other than Equals keeps the item.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item as I_Log = Me(i)
				For Each w as Where In wheres
					Dim shouldRemove as Boolean = False
					Dim pi as Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If pi.CanRead Then
						Dim propValue as Object = pi.GetValue(item, Nothing)
						Select Case w.Comparison
							Case Comparison.Equals 
							    If (Not Object.Equals(propValue, w.ParameterValue))	
								    shouldRemove = True
								End If
						End Select
					End If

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
