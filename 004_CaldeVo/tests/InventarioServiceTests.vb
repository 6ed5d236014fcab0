' Inventory items, searches, acquisitions, alterations, write-offs, their documents and the
' depreciation records, through DAL.InventarioService and DAL.AmortizacaoService.
Public Class InventarioServiceTests

    ''' <summary>
    ''' xUnit builds a new class instance for every test, so each test gets its own service object
    ''' and its own msg field.
    ''' </summary>
    Private ReadOnly svc As New InventarioService()
    ''' <summary>
    ''' Shared, so every test in this class uses the same eight hex characters as a name prefix.
    ''' Text searches such as ListarInventarioAvancado with Tag &amp; "av" then match only rows made
    ''' by this run, even in a database that keeps rows from earlier runs.
    ''' </summary>
    Private Shared ReadOnly Tag As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8)

    ''' <summary>
    ''' Saves a classification named Tag with the given life and rate and returns its key. The tests
    ''' then check that these two values reach the depreciation record, e.g. 8 and 12.5 come back as
    ''' VidaUtil 8 and Taxa 12.5.
    ''' </summary>
    Private Shared Function NovaClassificacao(vida As Double, taxa As Double) As Integer
        Dim c As New I_ClassificacaoInventario With {.Designacao = Tag, .VidaUtil = vida, .TaxaAmortizacao = taxa}
        c.Save()
        Return c.Pk_ClassificacaoInventario
    End Function

    ''' <summary>
    ''' GravaInventario fills this through its message argument. The tests read "" as a successful
    ''' save, and a reused number gives the text checked in the duplicate-number test.
    ''' </summary>
    Private msg As String

    ''' <summary>An item saved as the application saves it; msg gets the service's message.</summary>
    Private Function Grava(pk As Integer, num As Integer, nome As String, cls As Integer, data As Date,
                           Optional ed As Integer = 0, Optional piso As Integer = 0, Optional sala As Integer = 0,
                           Optional valor As Double = 100, Optional codAq As Integer = 0) As I_Inventario
        ' A pk of 0 creates an item and any other pk edits that item. The brand "Marca", model
        ' "M1", colour "Azul" and the measures 1, 2, 3 are fixed here; the model in the
        ' equal-items test relies on exactly these values.
        Return svc.GravaInventario(pk, num, "Desig " & nome, cls, 0, data, "RO1", 0, "", "", "", "Marca", "M1", "Azul", 1, 2, 3, "",
                                   0, 0, sala, ed, piso, nome, "F1", 0, "", msg, "teste", "", "", valor, 0, "", codAq, "", 0, Nothing, "S1")
    End Function

    ''' <summary>
    ''' Ten above the highest number the service reports, so tests can add offsets up to 7 without
    ''' reaching a number already in use. For example, a highest number of 500 gives 510, and the
    ''' reorder test then uses 510, 513 and 517.
    ''' </summary>
    Private Function NovoNum() As Integer
        Return svc.CarregaUltimoNumEventario() + 10
    End Function

    <Fact>
    Public Sub GravaInventario_CriaBemComLinhasAssociadas_EditaSemDuplicar()
        Dim cls = NovaClassificacao(8, 12.5)
        Dim num = NovoNum()
        ' The date carries a 15:30 time. The read-back below expects the stored date to be the day
        ' alone, with the time dropped.
        Dim inv = Grava(0, num, Tag & "a", cls, New Date(2020, 3, 4, 15, 30, 0), valor:=250.5, codAq:=2)
        Assert.Equal("", msg)
        Assert.True(inv.Pk_Inventario > 0)
        ' The new item holds the highest number, so the last-number query now returns it.
        Assert.Equal(num, svc.CarregaUltimoNumEventario())

        Dim lido = svc.CarregaInventarioPorPk(inv.Pk_Inventario)
        Assert.Equal(num, lido.NumInventario)
        Assert.Equal(New Date(2020, 3, 4), lido.Data)
        Assert.Equal(inv.Pk_Inventario, svc.CarregaInventarioPorNumInv(num).Pk_Inventario)

        ' A create also makes a write-off row. It is already stored (not IsNew) but has code 0 and
        ' no date.
        Dim aba = svc.CarregaInventarioAbate(inv.Pk_Inventario)
        Assert.False(aba.IsNew)
        Assert.Equal(0, aba.Fk_CodAbate)
        Assert.False(aba.DataHasValue)
        ' The acquisition row takes the value and acquisition code passed to Grava.
        Dim aq = svc.CarregaInventarioAquisicao(inv.Pk_Inventario)
        Assert.Equal(250.5, aq.Valor)
        Assert.Equal(2, aq.Fk_CodAquisicao)
        ' The depreciation record has type "Aquisição". It copies life and rate from the
        ' classification and uses the item's date without the time.
        Dim am = New AmortizacaoService().CarregaAmortizacaoDoInventario(inv.Pk_Inventario)
        Assert.Equal(Tuple.Create("Aquisição", 8, 12.5, New Date(2020, 3, 4)), Tuple.Create(am.Tipo, am.VidaUtil, am.Taxa, am.Data))

        ' An edit keeps its number, changes the item and leaves the acquisition and the single write-off row.
        Dim ed = Grava(inv.Pk_Inventario, num, Tag & "b", cls, New Date(2020, 3, 4), valor:=999)
        Assert.Equal(inv.Pk_Inventario, ed.Pk_Inventario)
        Assert.Equal(Tag & "b", svc.CarregaInventarioPorPk(inv.Pk_Inventario).Nome)
        Assert.Equal(250.5, svc.CarregaInventarioAquisicao(inv.Pk_Inventario).Valor)
        ' Counts the rows in the table directly, so a second write-off row added by the edit would
        ' make this fail.
        Assert.Equal(1, New I_InventarioAbateCollection().Where(I_InventarioAbate.Columns.Fk_Inventario, inv.Pk_Inventario).Load().Count)
    End Sub

    <Fact>
    Public Sub GravaInventario_NumeroJaUsado_DevolveMensagem()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        Dim inv = Grava(0, num, Tag, cls, Date.Today)
        ' The second argument excludes that item from the check. The number is therefore not "in
        ' use" when its only holder is the item itself, and it is in use when 0 excludes nothing.
        Assert.False(svc.ExisteNumInventario(num, inv.Pk_Inventario))
        Assert.True(svc.ExisteNumInventario(num, 0))
        Assert.False(svc.ExisteNumInventario(num + 1, 0))
        Assert.False(svc.VerificaSePodeCriarCodigoInventario(num))
        ' TrocouNumInventario is true only when the given number differs from the one stored for
        ' the item.
        Assert.Equal({False, True}, {svc.TrocouNumInventario(inv.Pk_Inventario, num), svc.TrocouNumInventario(inv.Pk_Inventario, num + 1)})

        ' Creating with a number already taken returns Nothing instead of a row, and puts the
        ' message in msg.
        Assert.Null(Grava(0, num, Tag & "x", cls, Date.Today))
        Assert.Equal("Este número de Inventário já Existe", msg)
        Assert.Equal(1, New I_InventarioCollection().Where(I_Inventario.Columns.NumInventario, num).Load().Count)
    End Sub

    <Fact>
    Public Sub ApagarInventario_ApagaBemELinhasAssociadas()
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(5, 20), Date.Today).Pk_Inventario
        svc.GravaInventarioAlteracao(0, pk, 1, Date.Today, 10, 5, 20, "teste")
        ' A bare depreciation row saved outside the service. The delete below must also remove
        ' rows like this.
        Call New I_Amortizacao With {.FkInventario = pk, .ValorBruto = 100}.Save()

        ' Removes the item together with its write-off, acquisition, depreciation and alteration
        ' rows. Each load below returns a new, unsaved object when no row is found.
        svc.ApagarInventario(pk)
        Assert.True(svc.CarregaInventarioPorPk(pk).IsNew)
        Assert.True(svc.CarregaInventarioAbate(pk).IsNew)
        Assert.True(svc.CarregaInventarioAquisicao(pk).IsNew)
        Assert.True(New AmortizacaoService().CarregaAmortizacaoDoInventario(pk).IsNew)
        Assert.Equal(0, svc.CarregaInventarioAlteracao(pk).Count)
        Assert.True(New I_Amortizacao(I_Amortizacao.Columns.FkInventario, pk).IsNew)
    End Sub

    <Fact>
    Public Sub ReordernarInventarios_FechaBuracosNaNumeracao()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        ' Numbers num, num+3 and num+7 leave gaps of two and three.
        Dim pks = {0, 3, 7}.Select(Function(d) Grava(0, num + d, Tag & d, cls, Date.Today).Pk_Inventario).ToList()

        svc.ReordernarInventarios()
        Dim nums = pks.Select(Function(pk) svc.CarregaInventarioPorPk(pk).NumInventario).ToList()
        ' Compared against nums(0) rather than num, because renumbering may move the first number
        ' as well. Only consecutiveness and order are fixed: for example 41, 42, 43.
        Assert.Equal({nums(0), nums(0) + 1, nums(0) + 2}, nums)
        Assert.Equal(nums(2), svc.CarregaUltimoNumEventario())
    End Sub

    ''' <summary>Entity, building, floor and room named after the test; the ids in that order.</summary>
    Private Shared Function NovoLocal() As Integer()
        ' Each Save comes before the next line reads that row's key, because the child row needs
        ' the parent's key.
        Dim ent As New I_Entidade With {.NomeEntidade = "Ent" & Tag} : ent.Save()
        Dim ed As New I_Edificio With {.Descricao = "Ed" & Tag, .Fk_Entidade = ent.PK_Entidade} : ed.Save()
        Dim pis As New I_Piso With {.Descricao = "P1", .FK_Edificio = ed.PK_Edificio} : pis.Save()
        Dim sal As New I_Sala With {.Descricao = "S1", .FK_Piso = pis.PK_Piso} : sal.Save()
        Return {ent.PK_Entidade, ed.PK_Edificio, pis.PK_Piso, sal.PK_Sala}
    End Function

    <Fact>
    Public Sub ListarInventarioAvancado_FiltraTextoDatasNumerosAbatesEPagina()
        Dim l = NovoLocal()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        ' Three items dated in months one to three of the same year, placed in the building, floor
        ' and room made above.
        Dim pks = {0, 1, 2}.Select(Function(d) Grava(0, num + d, Tag & "av" & d, cls, New Date(2019, 1 + d, 1), l(1), l(2), l(3)).Pk_Inventario).ToList()
        svc.GravaInventarioAbate(0, pks(2), 1, New Date(2021, 1, 1), 0, "", 0, "teste")
        ' The default Date, passed wherever the date filter is switched off.
        Dim dz As Date = Nothing

        ' Arguments in order: text, page size (-1 for no limit), number to continue after,
        ' write-off flag, date flag, from, to, number-range flag, upper and lower bound, key list,
        ' and the last argument. Results come in descending number order. Localizacao joins
        ' entity, building, floor and room with " - ".
        Dim todos = svc.ListarInventarioAvancado(Tag & "av", -1, 0, False, False, dz, dz, False, 0, 0, Nothing, Nothing)
        Assert.Equal({num + 2, num + 1, num}, todos.Select(Function(x) x.NumInventario))
        Assert.Equal("Ent" & Tag & " - Ed" & Tag & " - P1 - S1", todos(0).Localizacao)
        Assert.Equal({True, False, False}, todos.Select(Function(x) x.TemAbate))

        ' A page size of 2 keeps the first two in descending order.
        Dim pag = svc.ListarInventarioAvancado(Tag & "av", 2, 0, False, False, dz, dz, False, 0, 0, Nothing, Nothing)
        Assert.Equal({num + 2, num + 1}, pag.Select(Function(x) x.NumInventario))
        ' Passing num+1 continues after that number and returns only the lower ones: num+2 and
        ' num+1 are skipped, leaving num.
        Assert.Equal({num}, svc.ListarInventarioAvancado(Tag & "av", 2, num + 1, False, False, dz, dz, False, 0, 0, Nothing, Nothing).Select(Function(x) x.NumInventario))

        ' The write-off flag keeps only items that have a write-off.
        Assert.Equal({pks(2)}, svc.ListarInventarioAvancado(Tag & "av", -1, 0, True, False, dz, dz, False, 0, 0, Nothing, Nothing).Select(Function(x) x.Pk_Inventario))
        ' With the date flag, the range covering the second month keeps only the item dated in
        ' that month.
        Assert.Equal({pks(1)}, svc.ListarInventarioAvancado(Tag & "av", -1, 0, False, True, New Date(2019, 2, 1), New Date(2019, 2, 28), False, 0, 0, Nothing, Nothing).Select(Function(x) x.Pk_Inventario))
        ' With the range flag, the upper bound num+1 and the lower bound num keep those two items,
        ' still in descending order.
        Assert.Equal({num + 1, num}, svc.ListarInventarioAvancado(Tag & "av", -1, 0, False, False, dz, dz, True, num + 1, num, Nothing, Nothing).Select(Function(x) x.NumInventario))
        ' Empty text combined with a key list keeps only those keys. The order is still by
        ' descending number, so pks(2) comes first.
        Assert.Equal({pks(2), pks(0)}, svc.ListarInventarioAvancado("", -1, 0, False, False, dz, dz, False, 0, 0, New List(Of Integer) From {pks(0), pks(2)}, Nothing).Select(Function(x) x.Pk_Inventario))
    End Sub

    <Fact>
    Public Sub ListarInventarioLocalizacao_EFixa_DaoBensDoLocal()
        Dim l = NovoLocal()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        Dim naSala = Grava(0, num, Tag & "s", cls, Date.Today, l(1), l(2), l(3)).Pk_Inventario
        ' Placed in the building only, with floor and room left at 0.
        Dim noEdificio = Grava(0, num + 1, Tag & "e", cls, Date.Today, l(1)).Pk_Inventario

        ' With floor and room at 0, every item in the building is returned, ordered by descending
        ' number. Each location string stops at the last level that is set.
        Dim doEdificio = svc.ListarInventarioLocalizacao(l(1), 0, 0, False, -1, 0)
        Assert.Equal({noEdificio, naSala}, doEdificio.Select(Function(x) x.Pk_Inventario))
        Assert.Equal({"Ent" & Tag & " - Ed" & Tag, "Ent" & Tag & " - Ed" & Tag & " - P1 - S1"}, doEdificio.Select(Function(x) x.Localizacao))
        ' Giving floor and room narrows the result to the item in that room.
        Assert.Equal({naSala}, svc.ListarInventarioLocalizacao(l(1), l(2), l(3), False, 10, 0).Select(Function(x) x.Pk_Inventario))

        ' The fixed variant matches the place exactly. Here that is the room.
        Dim fixa = svc.ListarInventarioLocalizacaoFixa(l(1), l(2), l(3), -1, 0)
        Assert.Equal({naSala}, fixa.Select(Function(x) x.Pk_Inventario))
        Assert.Equal("Ent" & Tag & " - Ed" & Tag & " - P1 - S1", fixa(0).Localizacao)
        ' In the fixed variant, floor 0 and room 0 mean "none" rather than "any", so only the item
        ' placed in the building alone is returned.
        Assert.Equal({noEdificio}, svc.ListarInventarioLocalizacaoFixa(l(1), 0, 0, -1, 0).Select(Function(x) x.Pk_Inventario))
    End Sub

    <Fact>
    Public Sub GravaInventarioAquisicao_ActualizaAquisicaoAmortizacaoEDocumento()
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(8, 12.5), New Date(2020, 5, 6)).Pk_Inventario
        Dim aqPk = svc.CarregaInventarioAquisicao(pk).Pk_InventarioAquisicao
        ' An edit that switches to a classification with life 4 and rate 25.
        Grava(pk, svc.CarregaInventarioPorPk(pk).NumInventario, Tag, NovaClassificacao(4, 25), New Date(2020, 5, 6))

        ' With pk 0 this still updates the item's existing acquisition row (same key below), so
        ' the item keeps a single acquisition.
        svc.GravaInventarioAquisicao(0, pk, 3, 1, 1200, 1500, 12, New Date(2020, 6, 1), New Date(2021, 5, 31), 125, 300, True)
        Dim aq = svc.CarregaInventarioAquisicao(pk)
        Assert.Equal(aqPk, aq.Pk_InventarioAquisicao)
        Assert.Equal(Tuple.Create(3, 1200.0, 12, New Date(2021, 5, 31), 300.0, True), Tuple.Create(aq.Fk_CodAquisicao, aq.Valor, aq.NumeroRendas, aq.DataTermo, aq.ValorResidual, aq.OpcaoCompra))
        Dim am = New AmortizacaoService().CarregaAmortizacaoDoInventario(pk)
        ' The depreciation record takes the new acquisition code and the new classification's life
        ' and rate. Its date stays the item's date, not the acquisition date passed above.
        Assert.Equal(Tuple.Create(3, 4, 25.0, New Date(2020, 5, 6)), Tuple.Create(am.Fk_CodAquisicao, am.VidaUtil, am.Taxa, am.Data))

        ' The document is keyed by the acquisition row and the type "Aquisicao". The by-item
        ' lookup reaches it through that row.
        svc.GravaDocumento(aqPk, {1, 2, 3}, "fatura.pdf", "Aquisicao", "teste")
        Dim doc = New AmortizacaoService().CarregaDocumentoAquisicao(pk)
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, doc.Documento)
        Assert.Equal("fatura.pdf", svc.CarregaDocumento(aqPk, "Aquisicao").NomeDocumento)
        svc.ApagaDocumento(doc.Pk_Documento)
        ' After deletion, loading the document by key returns Nothing.
        Assert.Null(svc.CarregaDocumentoPk(doc.Pk_Documento))
    End Sub

    <Fact>
    Public Sub GravaInventarioAlteracao_GuardaLinhaEDocumentos()
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(8, 12.5), New Date(2020, 5, 6)).Pk_Inventario
        Dim cod As New I_CodAlteracao With {.Codigo = "GR", .Designacao = Tag} : cod.Save()
        Dim docs As New List(Of DTODocumento) From {New DTODocumento({7}, "a.pdf"), New DTODocumento({8, 9}, "b.pdf")}

        ' This overload stores the documents linked to the new alteration with type "Alteracao". A
        ' negative value is accepted.
        svc.GravaInventarioAlteracao(0, pk, cod.Pk_CodAlteracao, New Date(2022, 5, 6), -30.5, 4, 25, docs)
        Dim alt = svc.CarregaInventarioAlteracao(pk).Single()
        Assert.Equal(Tuple.Create(-30.5, 4, 25.0), Tuple.Create(alt.ValorAlteracao, alt.VidaUtil, alt.TaxaAmortisacao))
        ' Sorted before comparing, because the order in which documents come back is not fixed.
        Assert.Equal({"a.pdf", "b.pdf"}, svc.DaDocumentos(alt.Pk_InventarioAlteracao, "Alteracao").Select(Function(d) d.NomeDocumento).OrderBy(Function(n) n))
        Dim ams As New AmortizacaoService()
        Assert.Equal("GR", ams.CarregaCodAlteracao(alt.Fk_CodAlteracao).Codigo)
        ' Documents are found through the item and the year of the alteration date. The other year
        ' finds none.
        Assert.Equal(2, ams.CarregaDocumentosDoInventarioDoAno(pk, 2022).Count)
        Assert.Equal(0, ams.CarregaDocumentosDoInventarioDoAno(pk, 2021).Count)
        Assert.Equal(2, ams.CarregaDocumentoDoInventarioDaData(pk, New Date(2022, 5, 6)).Count)

        ' A nonzero key edits that alteration in place. Single still succeeds, so no row is added.
        svc.GravaInventarioAlteracao(alt.Pk_InventarioAlteracao, pk, cod.Pk_CodAlteracao, New Date(2022, 5, 6), -40, 4, 25, "teste")
        Assert.Equal(-40.0, svc.CarregaInventarioAlteracao(pk).Single().ValorAlteracao)
        ' GravaAlteracaoDoInventario also edits the existing row given by the key.
        svc.GravaAlteracaoDoInventario(alt.Pk_InventarioAlteracao, pk, cod.Pk_CodAlteracao, New Date(2022, 5, 6), -50, 4, 25)
        Assert.Equal(-50.0, svc.CarregaInventarioAlteracao(pk).Single().ValorAlteracao)
    End Sub

    ''' <summary>The year's only row in I_Ano, locked or open; Nothing leaves the year without a row.</summary>
    Private Shared Sub Ano(y As Integer, bloqueado As Boolean?)
        ' Deleting first keeps at most one row for the year, even across repeated runs.
        I_Ano.Delete(I_Ano.Columns.Ano, y)
        If bloqueado.HasValue Then Call New I_Ano With {.Ano = y, .Bloqueado = bloqueado.Value}.Save()
    End Sub

    <Fact>
    Public Sub GravaInventarioAbate_EBloqueiosPeloAno()
        ' The first year is locked, the second is open and the third has no row. The item is dated
        ' in the open year.
        Ano(2391, True) : Ano(2392, False) : Ano(2393, Nothing)
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(8, 12.5), New Date(2392, 1, 10)).Pk_Inventario
        Dim abPk = svc.CarregaInventarioAbate(pk).Pk_InventarioAbate
        Dim cod As New I_CodAbate With {.Codigo = "AB", .Designacao = Tag} : cod.Save()

        ' With pk 0, the item's existing write-off row is updated; the key checked below is the
        ' same. Its date falls in the locked year.
        svc.GravaInventarioAbate(0, pk, cod.Pk_CodAbate, New Date(2391, 6, 1), 15, "R1", 0, "teste")
        Dim ams As New AmortizacaoService()
        Dim ab = ams.CarregaAbateDoInventario(pk)
        Assert.Equal(Tuple.Create(abPk, 15.0, New Date(2391, 6, 1)), Tuple.Create(ab.Pk_InventarioAbate, ab.Receita, ab.Data))
        Assert.Equal("AB", ams.CarregaCodAbate(ab.Fk_CodAbate).Codigo)
        svc.GravaDocumento(abPk, {5}, "auto.pdf", "Abate", "teste")
        Assert.Equal("auto.pdf", ams.CarregaDocumentoDoInventarioDoAbate(pk).NomeDocumento)

        ' The write-off is blocked because its date's year is locked. The item itself is not
        ' blocked while its own year is open.
        Assert.True(svc.EstaBloqueadoParaAbate(pk))
        Assert.False(svc.EstaBloqueadoInv(pk))
        ' Moving the write-off date into the open year lifts the block.
        svc.GravaInventarioAbate(0, pk, cod.Pk_CodAbate, New Date(2392, 6, 1), 15, "R1", 0, "teste")
        Assert.False(svc.EstaBloqueadoParaAbate(pk))
        Ano(2392, True)
        Assert.True(svc.EstaBloqueadoInv(pk))
        ' Reopened so that the alteration lines below are judged only by their own years.
        Ano(2392, False)

        Dim alts = {2391, 2392, 2393}.Select(Function(y)
                                                 svc.GravaInventarioAlteracao(0, pk, 1, New Date(y, 2, 1), 1, 4, 25, "teste")
                                                 ' The highest key is the row just added.
                                                 Return svc.CarregaInventarioAlteracao(pk).Max(Function(a) a.Pk_InventarioAlteracao)
                                             End Function).ToList()
        ' Lines in the locked year and in the year with no row both count as blocked. Only the
        ' open year's line stays free.
        Assert.Equal({alts(0), alts(2)}, svc.GetIdsLinhasAlteracaobloqueadas(pk))
        Assert.Equal({False, True, False}, alts.Select(Function(a) svc.PodeApagarLinhaAlteracao(a)))
    End Sub

    <Fact>
    Public Sub VerificaAssociaInventarioAmortizacao_CriaAmortizacaoEmFalta()
        Dim cls = NovaClassificacao(10, 10)
        ' Saved directly rather than through the service, so no depreciation row is made for
        ' either item.
        Dim comData As New I_Inventario With {.NumInventario = NovoNum(), .Fk_ClassificacaoInventario = cls, .Data = New Date(2018, 7, 1)} : comData.Save()
        Dim semData As New I_Inventario With {.NumInventario = NovoNum(), .Fk_ClassificacaoInventario = cls} : semData.Save()
        Dim pks = {comData.Pk_Inventario, semData.Pk_Inventario}

        Dim falta = svc.DevListaInventarioSemAmortizacao().Where(Function(x) pks.Contains(x.Pk_Inventario)).ToList()
        ' An item without a date is reported with the default date shown in the assertion.
        Assert.Equal({New Date(2018, 7, 1), New Date(1900, 1, 1)}, falta.Select(Function(x) x.Data))
        Assert.Equal({cls, cls}, falta.Select(Function(x) x.Fk_ClassificacaoInventario))

        ' Creates the missing depreciation rows: type "Aquisição", life and rate from the
        ' classification, and the item's date or that default.
        svc.VerificaAssociaInventarioAmortizacao()
        Dim am = New AmortizacaoService().CarregaAmortizacaoDoInventario(comData.Pk_Inventario)
        Assert.Equal(Tuple.Create("Aquisição", 10, 10.0, New Date(2018, 7, 1)), Tuple.Create(am.Tipo, am.VidaUtil, am.Taxa, am.Data))
        Assert.Equal(New Date(1900, 1, 1), New AmortizacaoService().CarregaAmortizacaoDoInventario(semData.Pk_Inventario).Data)
        Assert.DoesNotContain(svc.DevListaInventarioSemAmortizacao(), Function(x) pks.Contains(x.Pk_Inventario))
    End Sub

    <Fact>
    Public Sub AtualizaDataInventariosIguais_MudaDataDosIguaisERegista()
        Dim cls = NovaClassificacao(5, 20)
        Dim num = NovoNum()
        ' Three items with the same name, classification and date.
        Dim pks = {0, 1, 2}.Select(Function(d) Grava(0, num + d, Tag & "ig", cls, New Date(2019, 4, 5)).Pk_Inventario).ToList()
        svc.GravaInventarioAlteracao(0, pks(1), 1, New Date(2019, 6, 1), 10, 5, 20, "teste")
        svc.GravaInventarioAbate(0, pks(2), 1, New Date(2020, 1, 1), 0, "", 0, "teste")
        ' The fields match what Grava stores, so all three items count as equal.
        Dim modelo As New Dto.DTOInventario With {.Data = New Date(2019, 4, 5), .Classificacao = "Desig " & Tag & "ig", .Nome = Tag & "ig", .Altura = 3, .Comprimento = 1, .Largura = 2,
            .Cor = "Azul", .Modelo = "M1", .RefMarca = "Marca", .Ceconomica = "", .Cfuncional = "", .Cpatrimonial = "", .Fk_ClassificacaoInventario = cls}
        Assert.Equal(3, svc.DevTotalInventariosIguais(modelo))

        Dim erros As String = Nothing
        ' The new date is given as yyyy-MM-dd text. The call returns False when any item is
        ' skipped, and erros names each skipped item with its reason. Only the first item changes,
        ' and its depreciation date follows.
        Assert.False(svc.AtualizaDataInventariosIguais(modelo, "2021-02-03", "teste", erros))
        Assert.Contains("nº" & (num + 1) & " não foi alterado porque tem Alterações", erros)
        Assert.Contains("nº" & (num + 2) & " não foi alterado porque já foi abatido", erros)
        Assert.Equal({New Date(2021, 2, 3), New Date(2019, 4, 5), New Date(2019, 4, 5)}, pks.Select(Function(pk) svc.CarregaInventarioPorPk(pk).Data))
        Assert.Equal(New Date(2021, 2, 3), New AmortizacaoService().CarregaAmortizacaoDoInventario(pks(0)).Data)
        ' The newest log row. Alteracoes holds a list of item and new-date pairs, starting with
        ' the changed item.
        Dim log = New I_LogCollection().OrderByDesc(I_Log.Columns.PK_Log).Load()(0)
        Assert.Equal("AUXILIO DATA ALTERADA", log.Descricao)
        Assert.StartsWith("[{ IdInventario:" & pks(0) & ",NovaData:2021-02-03},", log.Alteracoes)

        ' The first item no longer matches the model's old date and the other two are still
        ' refused. The result is 0, and erros is replaced rather than added to.
        Assert.False(svc.AtualizaDataInventariosIguais(modelo, "2021-02-03", "teste", erros))
        Assert.Equal("Foram Atualizados 0 Registos", erros)
    End Sub

    <Fact>
    Public Sub CorrigeAquisicoesEAbatesRepetidos_DesligaOsMaisAntigos()
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(5, 20), Date.Today).Pk_Inventario
        Dim aq0 = svc.CarregaInventarioAquisicao(pk).Pk_InventarioAquisicao
        Dim ab0 = svc.CarregaInventarioAbate(pk).Pk_InventarioAbate
        Call New I_InventarioAquisicao With {.Fk_Inventario = pk, .Valor = 8}.Save()
        Call New I_InventarioAbate With {.Fk_Inventario = pk, .Fk_CodAbate = 0}.Save()
        Dim aq1 As New I_InventarioAquisicao With {.Fk_Inventario = pk, .Valor = 7} : aq1.Save()
        ' aq1 and ab1 are the newest rows of each kind.
        Dim ab1 As New I_InventarioAbate With {.Fk_Inventario = pk, .Fk_CodAbate = 0} : ab1.Save()

        ' a second run leaves the detached rows detached
        For vez = 1 To 2
            ' Keeps only the newest acquisition and write-off linked to the item. Older rows stay
            ' in the table with Fk_Inventario negated.
            svc.CorrigeAquisicoesRepetidas("teste")
            svc.CorrigeAbatesRepetidos("teste")
        Next
        ' COUNT(*) comes back as a Long, hence 1L. The middle extra rows are detached as well.
        Assert.Equal(1L, SQL.Q(BdItem.Inventario, "SELECT COUNT(*) FROM I_InventarioAquisicao WHERE Fk_Inventario = " & pk, SQL.EmptyParam).Rows(0)(0))
        Assert.Equal(1L, SQL.Q(BdItem.Inventario, "SELECT COUNT(*) FROM I_InventarioAbate WHERE Fk_Inventario = " & pk, SQL.EmptyParam).Rows(0)(0))
        Assert.Equal(aq1.Pk_InventarioAquisicao, svc.CarregaInventarioAquisicao(pk).Pk_InventarioAquisicao)
        Assert.Equal(-pk, New I_InventarioAquisicao(aq0).Fk_Inventario)
        Assert.Equal(ab1.Pk_InventarioAbate, svc.CarregaInventarioAbate(pk).Pk_InventarioAbate)
        Assert.Equal(-pk, New I_InventarioAbate(ab0).Fk_Inventario)
    End Sub

    <Fact>
    Public Sub Conferencias_GravaTrancaRegistaErrosECorrige()
        Dim l = NovoLocal()
        Dim num = NovoNum()
        Dim pk = Grava(0, num, Tag, NovaClassificacao(5, 20), Date.Today, l(1)).Pk_Inventario
        ' The item is marked as checked; the next number is listed as not checked.
        Dim json = "[{""NumInv"":" & num & ",""Conf"":true},{""NumInv"":" & (num + 1) & ",""Conf"":false}]"
        Dim cf = svc.SaveConferenciaLog(0, 2394, l(0), l(1), l(2), l(3), "Sala", json, "teste")
        Assert.Equal(cf.PK_ConferenciasLog, svc.CarregaConferenciaLog(2394, l(0), l(1), l(2), l(3)).PK_ConferenciasLog)

        Dim ano As Integer = 0
        ' Returns true and writes the year of the stock-take into ano.
        Assert.True(svc.BemFoiConferido(num, ano))
        Assert.Equal(2394, ano)
        Assert.False(svc.BemFoiConferido(num + 1, ano))

        svc.TrancarConferenciaLog(cf.PK_ConferenciasLog, False, "teste")
        ' Every log except those of that year gets locked, so this one stays unlocked.
        svc.TrancarTodasConferenciaLogExcepto(2394)
        Assert.False(svc.EstaTrancadoConferenciaLog(cf.PK_ConferenciasLog))
        ' Locks the logs of that calendar year, this one included.
        svc.TrancarConferenciaLogAnoCivil(2394)
        Assert.True(svc.EstaTrancadoConferenciaLog(cf.PK_ConferenciasLog))

        Dim er = svc.SaveErrosConferenciaLog(0, 2394, l(0), l(1), l(2), l(3), Tag, cf.PK_ConferenciasLog, "fora do sitio", num, pk, "teste")
        Assert.Equal("fora do sitio", svc.CarregaErrosConferenciaLog(2394).Single(Function(e) e.Id = er.PK_ErrosConferenciasLog).ErrosObs)
        ' Moves the item to the given building, floor and room, and drops the error from the
        ' year's list.
        Assert.True(svc.CorrigirLocalInventario(er.PK_ErrosConferenciasLog, pk, l(1), l(2), l(3)))
        Assert.Equal(l(3), svc.CarregaInventarioPorPk(pk).FK_Sala)
        Assert.DoesNotContain(svc.CarregaErrosConferenciaLog(2394), Function(e) e.Id = er.PK_ErrosConferenciasLog)
        ' Returns False for keys that match no error or item.
        Assert.False(svc.CorrigirLocalInventario(0, -1, 0, 0, 0))
    End Sub

    <Fact>
    Public Sub GuardaImagemInventario_LigaImagemAoBem()
        Dim pk = Grava(0, NovoNum(), Tag, NovaClassificacao(5, 20), Date.Today).Pk_Inventario
        ' A pk of 0 stores a new image, returns its id and links it to the item.
        Dim id = svc.GuardaImagemInventario(0, pk, {1, 2}, "teste")
        Assert.Equal(id, svc.CarregaInventarioPorPk(pk).FK_Imagem)
        ' An existing id overwrites that image and returns the same id.
        Assert.Equal(id, svc.GuardaImagemInventario(id, pk, {3, 4, 5}, "teste"))
        Assert.Equal({CByte(3), CByte(4), CByte(5)}, New ImagensService().GetObjImagem(id).Imagem)
        ' The reader exposes the image through Content and ContentType columns. Using disposes it
        ' after the reads.
        Using rd = svc.DaFotoLogotipo(id)
            Assert.True(rd.Read())
            Assert.Equal({CByte(3), CByte(4), CByte(5)}, CType(rd("Content"), Byte()))
            Assert.Equal("", rd("ContentType"))
        End Using
    End Sub

End Class
