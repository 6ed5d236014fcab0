Imports SubSonic

Namespace DAL
''' <summary>
	''' Strongly-typed collection for the I_DetalhesOcorrencia class.
	''' </summary>
    <Serializable()> _
	Partial Public Class I_DetalhesOcorrenciaCollection
        Inherits ActiveList(Of I_DetalhesOcorrencia, I_DetalhesOcorrenciaCollection)
		''' <summary>
		''' Items are removed in place and the same collection is returned. An item is dropped when
		''' any Equals condition fails; other comparisons never remove anything.
		''' </summary>
		Public Function Filter() As I_DetalhesOcorrenciaCollection
            'will loop the items in reverse and remove if not matching the
			'where criteria. This works on multiple where statements
			For i As Integer = Me.Count - 1 To 0 Step -1
                ' Walking backward means a removal never shifts an index still to be visited.
                Dim item As I_DetalhesOcorrencia = Me(i)
				For Each w As Where In wheres
				Dim remove As Boolean = False
                    Dim prop = item.GetType().GetProperty(w.ColumnName)
                    
                    If Not prop.CanRead Then
                        Continue For
                    End If
                    
                    Dim propValue = prop.GetValue(item, Nothing)
                    
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
						    ' Object.Equals is type-sensitive, so a boxed Integer 5 does not equal
						    ' a Long 5. ParameterValue must match the property's type.
						    If Not Object.Equals(propValue, w.ParameterValue) Then
							    remove = true
                            End If
                    End Select
					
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
