Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_MotivoAbate class.
	''' </summary>
	<Serializable()> _
	Partial Public Class I_MotivoAbateCollection
		Inherits SubSonic.ActiveList(Of I_MotivoAbate, I_MotivoAbateCollection)
		''' <summary>
		''' Empty constructor; the collection starts with no items.
		''' </summary>
		Public Sub New()
		End Sub


	End Class

End Namespace
