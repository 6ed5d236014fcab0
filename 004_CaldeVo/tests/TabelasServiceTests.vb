Imports CaldeVo.DAL

' Code tables, suppliers/responsible persons/places, entities/buildings/floors/rooms,
' fiscal years and the school configuration, through DAL.InventarioService on rows made here.
Public Class TabelasServiceTests

    Private ReadOnly S As New InventarioService()

    ''' <summary>
    ''' Ten hex characters from a new GUID. They are appended to names and codes so each test's rows
    ''' can be told apart.
    ''' </summary>
    Private Shared Function U() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    <Fact>
    Public Sub CodeTablesAndLookups()
        Dim c = U()
        Dim ab As New I_CodAbate With {.Codigo = "AB" & c, .Designacao = "Abate " & c} : ab.Save()
        Dim al As New I_CodAlteracao With {.Codigo = "AL" & c, .Designacao = "Alt " & c} : al.Save()
        Dim aq As New I_CodAquisicao With {.Codigo = "AQ" & c, .Designacao = "Aq " & c} : aq.Save()
        Dim act As New I_Actividade With {.Actividade = 4321} : act.Save()
        Dim cl As New I_ClassificacaoInventario With {.Designacao = "Cl " & c, .TaxaAmortizacao = 12.5} : cl.Save()
        Dim ma As New I_MotivoAbate With {.Descricao = "Motivo " & c} : ma.Save()

        Assert.Contains(S.CarregaCodigoAbate(), Function(x) x.Codigo = "AB" & c)
        Assert.Contains(S.CarregaCodigoAlteracao(), Function(x) x.Codigo = "AL" & c)
        Assert.Contains(S.CarregaCodigoAquisicao(), Function(x) x.Codigo = "AQ" & c)
        Assert.Contains(S.CarregaActividades(), Function(x) x.Pk_Actividades = act.Pk_Actividades)
        Assert.Contains(S.CarregaClassificacaoInventario(), Function(x) x.Designacao = "Cl " & c)
        Assert.Equal(12.5, S.CarregaClassificacaoInventario(cl.Pk_ClassificacaoInventario).TaxaAmortizacao)
        ' Each Devolve method maps a key to a code or a name.
        Assert.Equal({"AB" & c, "Abate " & c, "AL" & c, "AQ" & c, "Aq " & c},
                     {S.DevolveCodigoAbate(ab.Pk_CodAbate), S.DevolveNomeAbate(ab.Pk_CodAbate), S.DevolveCodigoAlteracao(al.Pk_CodAlteracao),
                      S.DevolveCodigoAquisicao(aq.Pk_CodAquisicao), S.DevolveNomeAquisicao(aq.Pk_CodAquisicao)})
        ' Each DevDc method returns a dictionary from key to code or description. The activity
        ' comes back as the text "4321".
        Assert.Equal({"AB" & c, "AL" & c, "AQ" & c, "4321", "Motivo " & c},
                     {S.DevDcCodigoAbate()(ab.Pk_CodAbate), S.DevDcCodigoAlteracao()(al.Pk_CodAlteracao), S.DevDcCodigoAquisicao()(aq.Pk_CodAquisicao),
                      S.DevDcCodigoAtividade()(act.Pk_Actividades), S.DevDcMotivosAbate()(ma.PK_MotivoAbate)})
        Assert.Equal("Motivo " & c, S.DevMotivoAbate(ma.PK_MotivoAbate).Descricao)
    End Sub

    <Fact>
    Public Sub SuppliersResponsiblePersonsAndPlaces()
        Dim c = U()
        S.GravaFornecedor(0, "Forn " & c, "F" & c, "teste")
        Dim f = S.CarregaFornecedor().Single(Function(x) x.Nome = "Forn " & c)
        ' The NIF check is False for a NIF already held by a supplier and True for an unused one.
        Assert.False(S.ValidaNIFFornecedor("F" & c))
        Assert.True(S.ValidaNIFFornecedor("X" & c))
        ' Editing with the supplier's own NIF is accepted.
        S.GravaFornecedor(f.Pk_Fornecedor, "Forn2 " & c, "F" & c, "teste")
        Assert.Equal("Forn2 " & c, S.DevolveNomeFornecedor(f.Pk_Fornecedor))
        Assert.True(S.VerificaSepodeApagarFornecedor(f.Pk_Fornecedor))
        S.ApagarFornecedor(f.Pk_Fornecedor)
        Assert.True(S.CarregaFornecedorPorPk(f.Pk_Fornecedor).IsNew)

        S.GravaResponsavel(0, "Resp " & c, "R" & c, 7, "teste")
        Dim r = S.CarregaResponsavel().Single(Function(x) x.Nome = "Resp " & c)
        Assert.False(S.ValidaNIFResponsavel("R" & c))
        Assert.Equal(7, S.CarregaResponsavelPorPk(r.Pk_Responsavel).Fk_Utilizador)
        Assert.Equal("Resp " & c, S.DevDcIdResponsavelNome()(r.Pk_Responsavel))
        ' False until a place names this person as responsible.
        Assert.False(S.VerificaResponsavelNaLocal(r.Pk_Responsavel))

        S.GravaLocal(0, "Local " & c, r.Pk_Responsavel)
        Dim l = S.CarregaLocal().Single(Function(x) x.Designacao = "Local " & c)
        Assert.True(S.VerificaResponsavelNaLocal(r.Pk_Responsavel))
        Dim le = S.ListarLocaisComResponsavel().Single(Function(x) x.Pk_Local = l.Pk_Local)
        Assert.Equal({"Local " & c, "Resp " & c}, {le.DesignacaoLocal, le.NomeResponsavel})
        Assert.True(S.VerificaSePodeApagarLocal(l.Pk_Local))
        S.ApagarLocal(l.Pk_Local)
        S.ApagarResponsavel(r.Pk_Responsavel)
        ' Appending "" turns Nothing into "", so the check passes whether a deleted key gives
        ' Nothing or "".
        Assert.Equal({"", ""}, {S.DevolveNomeLocal(l.Pk_Local) & "", S.DevolveNomeResponsavel(r.Pk_Responsavel) & ""})
    End Sub

    <Fact>
    Public Sub EntitiesBuildingsFloorsAndRooms()
        Dim c = U()
        Dim ent = S.SaveEntidade(0, "Ent " & c, "E" & c, "teste")
        Assert.Equal("Ent " & c, S.DevDicIdNomeEntidade()(ent.PK_Entidade))
        Dim ed = S.SaveEdificio(0, "Ed " & c, ent.PK_Entidade, "teste")
        Dim pi = S.SavePiso(0, "Piso " & c, ed.PK_Edificio, "teste")
        Dim sa = S.SaveSala(0, "Sala " & c, pi.PK_Piso, "teste")
        ' A nonzero key renames the existing room.
        S.SaveSala(sa.PK_Sala, "Sala2 " & c, pi.PK_Piso, "teste")
        Assert.Equal({"Ed " & c, "Piso " & c, "Sala2 " & c},
                     {S.DevolveNomeEdificio(ed.PK_Edificio), S.DevolveNomePiso(pi.PK_Piso), S.DevolveNomeSala(sa.PK_Sala)})
        Assert.Equal(pi.PK_Piso, S.CarregaPisoEdificio(ed.PK_Edificio).Single().PK_Piso)
        Assert.Equal(sa.PK_Sala, S.CarregaSalaPiso(pi.PK_Piso).Single().PK_Sala)
        Assert.True(S.VerificaEdificioExiste("Ed " & c) And S.VerificaPisoExiste("Piso " & c) And S.VerificaSalaExiste("Sala2 " & c))
        ' The old room name no longer exists after the rename.
        Assert.False(S.VerificaSalaExiste("Sala " & c))

        Dim msg As String = Nothing
        ' Blocked while a building refers to the entity; msg carries the reason.
        Assert.False(S.PodeApagarEntidade(ent.PK_Entidade, msg))
        Assert.Equal("Não pode remover esta Entidade porque está referenciada em vários Edifícios", msg)
        ' And, not AndAlso, so all three checks run.
        Assert.True(S.PodeApagarEdificio(ed.PK_Edificio, msg) And S.PodeApagarPiso(pi.PK_Piso, msg) And S.PodeApagarSala(sa.PK_Sala, msg))
        ' Removes the building together with its floors and rooms.
        S.DeleteEdificioTotal(ed.PK_Edificio)
        Assert.False(S.VerificaEdificioExiste("Ed " & c) Or S.VerificaPisoExiste("Piso " & c) Or S.VerificaSalaExiste("Sala2 " & c))
        Assert.True(S.PodeApagarEntidade(ent.PK_Entidade, msg))
        S.ApagarEntidade(ent.PK_Entidade)
        Assert.True(S.CarregaEntidadePorPk(ent.PK_Entidade).IsNew)
    End Sub

    ' An item or a stock-take with checks recorded blocks deleting what it points at; the stock-take
    ' message wins; a stock-take with no checks blocks nothing.
    <Fact>
    Public Sub ItemsAndStockTakesBlockDeletion()
        Dim c = U()
        S.GravaFornecedor(0, "Forn " & c, "F" & c, "teste")
        S.GravaLocal(0, "Local " & c, 0)
        Dim f = S.CarregaFornecedor().Single(Function(x) x.Nome = "Forn " & c).Pk_Fornecedor
        Dim l = S.CarregaLocal().Single(Function(x) x.Designacao = "Local " & c).Pk_Local
        ' Building with no entity (0).
        Dim ed = S.SaveEdificio(0, "Ed " & c, 0, "teste").PK_Edificio
        Dim pi = S.SavePiso(0, "Piso " & c, ed, "teste").PK_Piso
        Dim sa = S.SaveSala(0, "Sala " & c, pi, "teste").PK_Sala
        Call New I_Inventario With {.Designacao = "Bem " & c, .Fk_Fornecedor = f, .Fk_Local = l, .FK_Edificio = ed, .FK_Piso = pi, .FK_Sala = sa}.Save()
        ' A stock-take on the floor with a check recorded, and one on the room with none.
        Call New I_ConferenciasLog With {.FK_Piso = pi, .Verificacoes = "[1]"}.Save()
        Call New I_ConferenciasLog With {.FK_Sala = sa, .Verificacoes = ""}.Save()

        ' Or evaluates both checks. Neither delete is allowed while the item refers to the row.
        Assert.False(S.VerificaSepodeApagarFornecedor(f) Or S.VerificaSePodeApagarLocal(l))
        Dim msg As String = Nothing
        Assert.False(S.PodeApagarEdificio(ed, msg))
        Assert.Equal("Não pode remover este Edifício porque está referenciado em outros bens", msg)
        Assert.False(S.PodeApagarPiso(pi, msg))
        Assert.Equal("Não pode remover este Piso porque está referenciado nas Conferências de bens", msg)
        Assert.False(S.PodeApagarSala(sa, msg))
        ' The room's stock-take has no checks, so the block comes from the item and the message
        ' names items.
        Assert.Equal("Não pode remover esta Sala porque está referenciada em outros bens", msg)
    End Sub

    <Fact>
    Public Sub FiscalYearsAndConfiguration()
        ' Ensures configuration row 1 exists, which the configuration calls below read and write.
        If S.DaConfiguracao().IsNew Then SQL.X(BdItem.Inventario, "INSERT INTO I_Configuracao (Pk_Configuaracao) VALUES (1)", SQL.EmptyParam)
        ' A random year makes a clash with existing years unlikely.
        Dim ano = New Random().Next(3000, 8000)
        S.GravaAno(0, ano, False, "teste")
        ' Max picks the row just saved if an earlier run left the same year.
        Dim pk = S.CarregaAnosExistentes().Where(Function(a) a.Ano = ano).Max(Function(a) a.Pk_Ano)
        S.GravaAno(pk, ano, True, "fecho")
        ' Closing a year writes one log row, marked closed, with the user given.
        Dim log = New I_AnoLogCollection().Where(I_AnoLog.Columns.Fk_Ano, pk).Load().Single()
        Assert.Equal({True, True}, {S.CarregaAno(pk).Bloqueado, log.Encerrado})
        Assert.Equal("fecho", log.CreatedBy)
        S.AtivaAnoEntidade(pk)
        Assert.Equal(ano, S.CarregaAnoSelecionado().Ano)

        Dim maxAno = S.CarregaAnosExistentes().Max(Function(a) a.Ano)
        ' Adds the year after the highest one, already locked.
        S.InsereAno()
        Assert.True(S.CarregaAnosExistentes().Single(Function(a) a.Ano = maxAno + 1).Bloqueado)
        Dim abertos = S.CarregaAnosExistentes().Where(Function(a) Not a.Bloqueado).ToList()
        S.BloqueiaAnos()
        Assert.True(S.CarregaVerificaAnos().All(Function(a) a.Bloqueado))
        For Each a In abertos ' give back the other tests' open years
            Call New I_Ano(a.Pk_Ano) With {.Bloqueado = False}.Save()
        Next

        ' The codes are strings, so leading zeros such as "05" are kept.
        S.GravaConfiguracoes(1, "Escola " & ano, "C1", "Dir", "Coord", 1.5, pk, "Rua", "21", "22", "e@x.pt", "teste", {"10", "0", "05", "01", "01", "99"}, "http://c", 2024, "500100200")
        Dim cf = S.CarregaConfiguracoes()
        Assert.Equal({"Escola " & ano, "10", "0", "05", "01", "01", "500100200"}, {cf.NomeEscola, cf.CO1, cf.CO2, cf.CO3, cf.CO4, cf.CO5, cf.NIF})
        ' Both values go into one Double array, hence the conversion.
        Assert.Equal({1.5, 2024.0}, {S.DaConfiguracao().Indice100, CDbl(cf.AnoLetivo)})
    End Sub

    ' GravaAnoEFechaOAntigo opens the next year in the configuration and closes the old one.
    <Fact>
    Public Sub GravaAnoEFechaOAntigoClosesTheOldYear()
        If S.DaConfiguracao().IsNew Then SQL.X(BdItem.Inventario, "INSERT INTO I_Configuracao (Pk_Configuaracao) VALUES (1)", SQL.EmptyParam)
        Dim ano = New Random().Next(3000, 8000)
        S.GravaAno(0, ano, False, "teste")
        Dim pk = S.CarregaAnosExistentes().Where(Function(a) a.Ano = ano).Max(Function(a) a.Pk_Ano)
        ' The configuration moves to the following year and the old year is locked.
        S.GravaAnoEFechaOAntigo(pk, 1)
        Assert.Equal(ano + 1, S.CarregaAnoSelecionado().Ano)
        Assert.True(S.CarregaAno(pk).Bloqueado)
    End Sub

End Class
