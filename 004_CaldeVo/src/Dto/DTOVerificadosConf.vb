Namespace Dto
''' <summary>
''' One entry of a stock-take's Verificacoes JSON: an inventory number and whether it was
''' confirmed.
''' </summary>
Public Class DTOVerificadosConf
    Public Property NumInv As Integer
    Public Property Conf As Boolean
End Class
End Namespace
