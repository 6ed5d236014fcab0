Namespace DAL
	''' <summary>
	''' Controller class for I_MotivoAbate
	''' </summary>
    <System.ComponentModel.DataObject()> _
	Partial Public Class I_MotivoAbateController
        ' Preload our schema..
        Private thisSchemaLoad As I_MotivoAbate = New I_MotivoAbate()

	End Class
End Namespace
