' Carries one conference error for an inventory item and its location. The constructor starts
' NomeBem and ErrosObs as empty strings so they are not Nothing.
Namespace Dto
Public Class DTOErrosConferencia

    Public Sub New()
        NomeBem = ""
        ErrosObs = ""
    End Sub

    Public Property Id As Int32
    Public Property AnoCivil As Integer
    Public Property FK_Entidade As Integer
    Public Property FK_Edificio As Integer
    Public Property FK_Piso As Integer
    Public Property FK_Sala As Integer
    Public Property NomeBem As String
    Public Property ErrosObs As String
    Public Property FK_ConferenciaLog As Int32
    Public Property FK_Inventario As Int32
    Public Property NumInventario As Int32

End Class
End Namespace
