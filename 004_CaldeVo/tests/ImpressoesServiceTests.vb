Imports CaldeVo.DAL

''' <summary>
''' The items the maps run over (the maps read every item, so I_Inventario is emptied first).
''' Y is this year: the yearly schedule runs from the acquisition year to Y-1.
''' A: bought March Y-4 for 1000 (purchase), 20%; in Y-2 an AV of 0 (Feb) then a GR of +400 at 25%
'''    (June); no write-off row. Schedule 200/800, 200/600, then rebased 600+400: 250/750, 250/500.
''' B: bought May Y-3 for 500, 20%; a DE of -100.4 that year; written off Sept Y-1 (receipt 50).
'''    Schedule 79.92/319.68, 79.92/239.76, then the write-off entry.
''' C: bought July Y-3, gross 300 at 20%, no acquisition or write-off row; GR +100 (Aug) and DE -50
'''    (Sept) that year. Schedule 70/280, 70/210, 70/140.
''' D: bought Jan Y-4 for 1000, 20%; a GR of +400 at 25% in Y-3, its second year. Schedule 200/800,
'''    then rebased on the net left 800+400: 300/900, 300/600, 300/300.
''' E: bought March Y-3 for 500, 20%; a GR of +100 at 100% that year. Schedule 600/0.
''' </summary>
Public Class MapasFixture
    Public ReadOnly Y As Integer = Now.Year
    Public A, B, C, D, E As I_Inventario
    Public ReadOnly Cod As New Dictionary(Of Integer, String)
    Public CodAq As New I_CodAquisicao With {.Codigo = "AQ", .Designacao = "Compra teste"}
    Public CodAb As New I_CodAbate With {.Codigo = "AB", .Designacao = "Abate teste"}
    Private ReadOnly cl As New I_ClassificacaoInventario With {.Classificacao = "1130502", .Designacao = "Bem de mapa", .TaxaAmortizacao = 20, .VidaUtil = 5}
    Private ReadOnly act As New I_Actividade With {.Actividade = 7}
    Private ReadOnly inv As New InventarioService()

    Public Sub New()
        TdsListener.Start()
        SQL.X(BdItem.Inventario, "DELETE FROM I_Inventario")
        ' The maps pick alteration codes by key (2 and 3 as seeded) and the purchase column by expense type 1.
        Dim codigos = {"AV", "GR", "DE", "VE"}
        For k = 1 To 4
            If New I_CodAlteracao(k).IsNew Then SQL.X(BdItem.Inventario, "INSERT INTO I_CodAlteracao (Pk_CodAlteracao, Codigo) VALUES (@k, @c)", SQL.Parameter("@k", k), SQL.Parameter("@c", codigos(k - 1)))
            Cod(k) = New I_CodAlteracao(k).Codigo
        Next
        If New I_TipoDespesaAquisicao(1).IsNew Then SQL.X(BdItem.Inventario, "INSERT INTO I_TipoDespesaAquisicao (Pk_TipoDespesaAquisicao, Descricao) VALUES (@k, @d)", SQL.Parameter("@k", 1), SQL.Parameter("@d", "Compra"))
        For Each r In New Object() {CodAq, CodAb, cl, act} : r.Save() : Next

        A = Item(901, New Date(Y - 4, 3, 10), 1000)
        inv.GravaAlteracaoDoInventario(0, A.Pk_Inventario, 1, New Date(Y - 2, 2, 1), 0, 4, 25)
        inv.GravaAlteracaoDoInventario(0, A.Pk_Inventario, 2, New Date(Y - 2, 6, 1), 400, 4, 25)
        B = Item(902, New Date(Y - 3, 5, 20), 500)
        inv.GravaAlteracaoDoInventario(0, B.Pk_Inventario, 3, New Date(Y - 3, 6, 1), -100.4, 5, 20)
        inv.GravaInventarioAbate(0, B.Pk_Inventario, CodAb.Pk_CodAbate, New Date(Y - 1, 9, 30), 50, "R1", 0, "teste")
        C = Item(903, New Date(Y - 3, 7, 1), 300, False)
        inv.GravaAlteracaoDoInventario(0, C.Pk_Inventario, 2, New Date(Y - 3, 8, 1), 100, 5, 20)
        inv.GravaAlteracaoDoInventario(0, C.Pk_Inventario, 3, New Date(Y - 3, 9, 1), -50, 5, 20)
        D = Item(904, New Date(Y - 4, 1, 10), 1000)
        inv.GravaAlteracaoDoInventario(0, D.Pk_Inventario, 2, New Date(Y - 3, 6, 1), 400, 4, 25)
        E = Item(905, New Date(Y - 3, 3, 1), 500)
        inv.GravaAlteracaoDoInventario(0, E.Pk_Inventario, 2, New Date(Y - 3, 4, 1), 100, 1, 100)
    End Sub

    Private Function Item(num As Integer, data As Date, valor As Double, Optional comAquisicao As Boolean = True) As I_Inventario
        Dim i As New I_Inventario With {.NumInventario = num, .Data = data, .Designacao = "Bem " & num, .Fk_ClassificacaoInventario = cl.Pk_ClassificacaoInventario, .Fk_Actividade = act.Pk_Actividades}
        i.Save()
        Call New I_AmortizacaoInventario With {.Fk_Iventario = i.Pk_Inventario, .Data = data, .Tipo = "Aquisição", .ValorBruto = valor, .Taxa = 20, .VidaUtil = 5}.Save()
        If comAquisicao Then Call New I_InventarioAquisicao With {.Fk_Inventario = i.Pk_Inventario, .Fk_CodAquisicao = CodAq.Pk_CodAquisicao, .Fk_TipoDespesaAquisicao = 1, .Valor = valor}.Save()
        Return i
    End Function
End Class

Public Class ImpressoesServiceTests
    Implements IClassFixture(Of MapasFixture)
    Private ReadOnly f As MapasFixture
    Private ReadOnly svc As New ImpressoesService()

    Public Sub New(f As MapasFixture)
        Me.f = f
    End Sub

    ''' <summary>The map's row of one item, or Nothing.</summary>
    Private Shared Function Linha(dt As DataTable, i As I_Inventario) As DataRow
        Return dt.Select("NumeroInventario = " & i.NumInventario).SingleOrDefault()
    End Function

    Private Shared Sub Valores(esperados As Double(), r As DataRow, ParamArray colunas As String())
        Assert.Equal(esperados, colunas.Select(Function(c) Math.Round(CDbl(r(c)), 2)).ToArray())
    End Sub

    Private Shared Function Textos(r As DataRow, ParamArray colunas As String()) As String()
        Return colunas.Select(Function(c) CStr(r(c))).ToArray()
    End Function

    <Fact>
    Public Sub MapaF001_FichaDoBemComUltimaAlteracaoEAbate()
        Dim a = svc.ImprimirMapaF001(f.A.Pk_Inventario, "Escola")
        Assert.Equal({"113", "05", "02", "Compra teste"}, {a.Classe, a.TipoBem, a.Bem, a.CodAquisicao})
        Assert.Equal({7, 901}, {a.Actividade, a.NumInventario})
        ' The latest alteration is the June GR, not the February AV.
        Assert.Equal({f.Cod(2), "6-" & (f.Y - 2), ""}, {a.CodigoAlteracao, a.DataAlteracao, a.DataAbate})
        Assert.Equal({1000.0, 400, 4, 1400, 250, 5, 20}, {a.Compra, a.ValorAlteracao, a.VidaUtilAlteracao, a.ValorActualizado, a.TaxaAmortizacaoAlteracao, a.VidaUtil, a.TaxaAmortizacao})
        Dim b = svc.ImprimirMapaF001(f.B.Pk_Inventario, "Escola")
        Assert.Equal({"Abate teste", "R1", f.Cod(3)}, {b.CodAbate, b.ClassificacaoReceita, b.CodigoAlteracao})
        Assert.Equal({50.0, 399.6}, {b.Receita, Math.Round(b.ValorActualizado, 2)})
    End Sub

    <Fact>
    Public Sub MapasF002_AcrescimosAlteracoesAbatesEAnos()
        Dim y = f.Y
        Dim acr = svc.ImprimirMapaF002_Acrescimo(y - 3)
        Assert.Equal(3, acr.Rows.Count)
        Valores({500, 500, 5}, Linha(acr, f.B), "ValorAquisicao", "ValorPatrimonialActualizado", "VidaUtil")
        Assert.Equal({"AQ", (y - 3).ToString()}, Textos(Linha(acr, f.B), "TipoAquisicao", "AnoAquisicao"))
        Valores({0, 0}, Linha(acr, f.C), "ValorAquisicao", "ValorPatrimonialActualizado")
        Valores({1000}, Linha(svc.ImprimirMapaF002_Acrescimo(y - 4), f.A), "ValorAquisicao")

        ' The year's latest alteration, at its exact amount.
        Dim alt = svc.ImprimirMapaF002_Alteracao(y - 3)
        Assert.Equal(4, alt.Rows.Count)
        Valores({-100.4, 399.6}, Linha(alt, f.B), "ValorAlteracoes", "ValorPatrimonialActualizado")
        Valores({-50, -50}, Linha(alt, f.C), "ValorAlteracoes", "ValorPatrimonialActualizado")
        Dim altA = Linha(svc.ImprimirMapaF002_Alteracao(y - 2), f.A)
        Assert.Equal({f.Cod(2), (y - 2).ToString()}, Textos(altA, "TipoAlteracoes", "AnoAlteracoes"))
        Valores({400, 1400}, altA, "ValorAlteracoes", "ValorPatrimonialActualizado")

        ' Items live in Y-1; B written off that year carries its code and receipt.
        Dim aba = svc.ImprimirMapaF002_Abate(y - 1)
        Assert.Equal(4, aba.Rows.Count)
        Assert.Equal({"AB", (y - 1).ToString(), "R1"}, Textos(Linha(aba, f.B), "TipoAbate", "AnoAbate", "Receita_RubricaOrcamental"))
        Valores({50, 500}, Linha(aba, f.B), "Receita_Valor", "ValorPatrimonialActualizado")
        Valores({0, 1000}, Linha(aba, f.A), "Receita_Valor", "ValorAquisicao")
        Assert.Equal(0, svc.ImprimirMapaF002_Abate(y).Rows.Count) ' the schedules end at Y-1

        Dim anos = svc.DaListaAnosLectivos()
        Assert.Equal({y - 4, y - 3}, anos.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Pk"))).ToArray())
    End Sub

    <Fact>
    Public Sub MapasF003_AcrescimosEDiminuicoesComAmortizacoes()
        Dim colunas = {"ValorAquisicaoProducaoOuOutro", "ValorVariacaoPatrimonial", "ValorPatrimonialActualizado", "AmortizacoesAnosAnteriores", "TaxasAmortizacoesDoAno", "ValoresAmortizacoesDoAno", "AmortizacoesAcumulados", "ValorPatrimonialLiquido"}
        Dim acr = svc.ImprimirMapaF003_DeAcrescimo(f.Y - 2)
        Assert.Equal(3, acr.Rows.Count)
        Dim a = Linha(acr, f.A)
        Assert.Equal({"113", "05", "02", "3-" & (f.Y - 4), "AQ", f.Cod(2)}, Textos(a, "CodigoClasse", "CodigoTipoBem", "CodigoBem", "DataFactoPatrimonial", "TipoAquisicao", "TipoVariacao"))
        Valores({1000, 400, 1400, 400, 25, 250, 650, 750}, a, colunas)
        Valores({0, 100, 100, 70, 20, 70, 140, -40}, Linha(acr, f.C), colunas)
        Dim acr3 = svc.ImprimirMapaF003_DeAcrescimo(f.Y - 3)
        Valores({1000, 400, 1400, 200, 25, 300, 500, 900}, Linha(acr3, f.D), colunas)
        Valores({500, 100, 600, 0, 100, 600, 600, 0}, Linha(acr3, f.E), colunas)

        Dim dim_ = svc.ImprimirMapaF003_DeDiminuicao(f.Y - 2)
        Assert.Equal(2, dim_.Rows.Count)
        Valores({500, -100.4, 399.6, 79.92, 20, 79.92, 159.84, 239.76}, Linha(dim_, f.B), colunas)
        Valores({0, -50, -50, 70, 20, 70, 140, -190}, Linha(dim_, f.C), colunas)
        ' B is written off in Y-1, so it leaves both maps of that year.
        Assert.Null(Linha(svc.ImprimirMapaF003_DeDiminuicao(f.Y - 1), f.B))
    End Sub

    <Fact>
    Public Sub MapaF004_PatrimonioDoAno()
        Dim dt = svc.ImprimirMapaF004(f.Y - 2)
        Assert.Equal(4, dt.Rows.Count)
        Dim a = dt.Rows(0) ' rows follow the items: A first
        Assert.Equal({"113", "05", "02", "Bem de mapa"}, Textos(a, "CodigoClasse", "CodigoTipoBem", "CodigoBem", "DescricaoBem"))
        ' All alterations count in the initial gross (1000 + 400 + 0); the GR (key 2) is an increase;
        ' the year's charge is 250, the accumulated one 400 (Y-4 and Y-3).
        Valores({1400, 1000, 1000, 0, 400, 400, 0, 0, 250, 400, 250, 1800, 1400, 400, 400}, a,
                dt.Columns.Cast(Of DataColumn).Skip(4).Select(Function(c) c.ColumnName).ToArray())
        Assert.Equal(3, svc.ImprimirMapaF004(f.Y - 1).Rows.Count) ' B written off in Y-1
    End Sub

End Class
