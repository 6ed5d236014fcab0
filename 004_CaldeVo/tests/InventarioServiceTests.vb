' Inventory items, searches, acquisitions, alterations, write-offs, their documents and the
' depreciation records, through DAL.InventarioService and DAL.AmortizacaoService.
Public Class InventarioServiceTests

    Private ReadOnly svc As New InventarioService()
    Private Shared ReadOnly Tag As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Private Shared Function NovaClassificacao(vida As Double, taxa As Double) As Integer
        Dim c As New I_ClassificacaoInventario With {.Designacao = Tag, .VidaUtil = vida, .TaxaAmortizacao = taxa}
        c.Save()
        Return c.Pk_ClassificacaoInventario
    End Function

    ''' <summary>An item saved as the application saves it; Mensagem gets the service's message.</summary>
    Private Function Grava(pk As Integer, num As Integer, nome As String, cls As Integer, data As Date, ByRef msg As String,
                           Optional ed As Integer = 0, Optional piso As Integer = 0, Optional sala As Integer = 0,
                           Optional valor As Double = 100, Optional codAq As Integer = 0) As I_Inventario
        Return svc.GravaInventario(pk, num, "Desig " & nome, cls, 0, data, "RO1", 0, "", "", "", "Marca", "M1", "Azul", 1, 2, 3, "",
                                   0, 0, sala, ed, piso, nome, "F1", 0, "", msg, "teste", "", "", valor, 0, "", codAq, "", 0, Nothing, "S1")
    End Function

    Private Function NovoNum() As Integer
        Return svc.CarregaUltimoNumEventario() + 10
    End Function

    <Fact>
    Public Sub GravaInventario_CriaBemComLinhasAssociadas_EditaSemDuplicar()
        Dim cls = NovaClassificacao(8, 12.5)
        Dim num = NovoNum()
        Dim msg As String = Nothing
        Dim inv = Grava(0, num, Tag & "a", cls, New Date(2020, 3, 4, 15, 30, 0), msg, valor:=250.5, codAq:=2)
        Assert.Equal("", msg)
        Assert.True(inv.Pk_Inventario > 0)
        Assert.Equal(num, svc.CarregaUltimoNumEventario())

        Dim lido = svc.CarregaInventarioPorPk(inv.Pk_Inventario)
        Assert.Equal(num, lido.NumInventario)
        Assert.Equal(New Date(2020, 3, 4), lido.Data)
        Assert.Equal(inv.Pk_Inventario, svc.CarregaInventarioPorNumInv(num).Pk_Inventario)

        Dim aba = svc.CarregaInventarioAbate(inv.Pk_Inventario)
        Assert.False(aba.IsNew)
        Assert.Equal(0, aba.Fk_CodAbate)
        Assert.False(aba.DataHasValue)
        Dim aq = svc.CarregaInventarioAquisicao(inv.Pk_Inventario)
        Assert.Equal(250.5, aq.Valor)
        Assert.Equal(2, aq.Fk_CodAquisicao)
        Dim am = New AmortizacaoService().CarregaAmortizacaoDoInventario(inv.Pk_Inventario)
        Assert.Equal(Tuple.Create("Aquisição", 8, 12.5, New Date(2020, 3, 4)), Tuple.Create(am.Tipo, am.VidaUtil, am.Taxa, am.Data))

        ' An edit keeps its number, changes the item and leaves the acquisition and the single write-off row.
        Dim ed = Grava(inv.Pk_Inventario, num, Tag & "b", cls, New Date(2020, 3, 4), msg, valor:=999)
        Assert.Equal(inv.Pk_Inventario, ed.Pk_Inventario)
        Assert.Equal(Tag & "b", svc.CarregaInventarioPorPk(inv.Pk_Inventario).Nome)
        Assert.Equal(250.5, svc.CarregaInventarioAquisicao(inv.Pk_Inventario).Valor)
        Assert.Equal(1, New I_InventarioAbateCollection().Where(I_InventarioAbate.Columns.Fk_Inventario, inv.Pk_Inventario).Load().Count)
    End Sub

    <Fact>
    Public Sub GravaInventario_NumeroJaUsado_DevolveMensagem()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        Dim msg As String = Nothing
        Dim inv = Grava(0, num, Tag, cls, Date.Today, msg)
        Assert.False(svc.ExisteNumInventario(num, inv.Pk_Inventario))
        Assert.True(svc.ExisteNumInventario(num, 0))
        Assert.False(svc.ExisteNumInventario(num + 1, 0))
        Assert.False(svc.VerificaSePodeCriarCodigoInventario(num))

        Assert.Null(Grava(0, num, Tag & "x", cls, Date.Today, msg))
        Assert.Equal("Este número de Inventário já Existe", msg)
        Assert.Equal(1, New I_InventarioCollection().Where(I_Inventario.Columns.NumInventario, num).Load().Count)
    End Sub

End Class
