Imports CaldeVo.AcessoMenusAlunos

''' <summary>
''' The middle two tests write to the Cibe database, using application, profile and user names made
''' fresh on each run.
''' </summary>
Public Class AcessoMenusTests

    ''' <summary>
    ''' Builds one access entry whose four Boolean flags all equal permite, so each entry is either
    ''' fully allowed or fully denied.
    ''' </summary>
    Private Shared Function Acesso(submenu As String, perfil As String, permite As Boolean) As configuracaodeAcesso
        Return New configuracaodeAcesso(1, submenu, 9, "Área Administrativa - Utilizadores", perfil, permite, permite, permite, permite, "C1")
    End Function

    <Fact>
    Public Sub SavedAccessOverridesTheDefaultsOfEachProfileAndANewProfileOnlyManagesUsers()
        Dim defeito = {Acesso("Gestão Utilizadores", "", True), Acesso("Inventário", "", True)}.ToList()
        ' Worked case: A and B each get both defaults. B's saved Inventário entry with False
        ' replaces that default, while A has none and keeps True, giving A True, A True, B True, B
        ' False.
        Dim lst = New AcessoMenus().GetUtilizadoresEAcessosMenus(New Dictionary(Of Integer, String) From {{1, "A"}, {2, "B"}}, defeito, {Acesso("Inventário", "B", False)}.ToList())
        Assert.Equal({"A True", "A True", "B True", "B False"}, lst.Select(Function(x) x.NomePerfil & " " & x.AcessoTotal))
        ' The apostrophe comes back doubled, and of the two defaults only Gestão Utilizadores
        ' stays visible for a new profile.
        Dim novo = New AcessoMenus().AddNovoPerfilALista("D'Ana", defeito)
        Assert.Equal({"D''Ana True", "D''Ana False"}, novo.Select(Function(x) x.NomePerfil & " " & x.Visivel))
    End Sub

    <Fact>
    Public Sub ProfileIsCreatedRenamedAndRemovedAndAnExistingNameIsFound()
        Dim app = "APP" & Guid.NewGuid().ToString("N").Substring(0, 12).ToUpper()
        SQL.X(BdItem.Cibe, "INSERT INTO Aplicacao (Nome) VALUES (@app)", SQL.Parameter("app", app))
        Dim acessos As New AcessoMenus()
        Assert.True(acessos.NovoPerfil(app, "GESTOR"))
        ' A name with no row in Aplicacao gets False and no profile.
        Assert.False(acessos.NovoPerfil(app & "X", "GESTOR"))
        Dim id = acessos.ConstroiDCPerfis(app).Single().Key
        ' An id of 0 excludes nothing, so the name is found; passing the profile's own id excludes
        ' it, as a rename check needs.
        Assert.True(acessos.ExistePerfil(app, "GESTOR", 0))
        Assert.False(acessos.ExistePerfil(app, "GESTOR", id))

        Assert.True(acessos.ActualizarPerfil(app, id, "CHEFE"))
        Assert.Equal("CHEFE", acessos.ConstroiDCPerfis(app)(id))
        Assert.True(acessos.RemoverPerfil(app, id))
        Assert.Empty(acessos.ConstroiDCPerfis(app))
        Assert.Equal("", acessos.DevolveNomePerfil(id))
    End Sub

    <Fact>
    Public Sub UserIsLinkedOnceToACibeProfileUntilItIsRemoved()
        ' A fresh profile name and a random user id between 20000000 and 29999999.
        Dim perfil = "P" & Guid.NewGuid().ToString("N").Substring(0, 12), idUser = New Random().Next(20000000, 30000000)
        Dim acessos As New AcessoMenus()
        SQL.X(BdItem.Cibe, "IF NOT EXISTS (SELECT * FROM Aplicacao WHERE Nome = 'CIBE') INSERT INTO Aplicacao (Nome) VALUES ('CIBE')")
        acessos.NovoPerfil("CIBE", perfil)
        Assert.False(acessos.TemUtilizadoresAssociados(perfil))
        acessos.AssociaPerfilAoUtilizador(idUser, perfil)
        ' The repeated call must not add a second link; the single-item checks below rely on that.
        acessos.AssociaPerfilAoUtilizador(idUser, perfil)
        Dim id = acessos.GetFK_PerfilDaAplicacao("CIBE", perfil)

        Assert.True(acessos.TemUtilizadoresAssociados(perfil))
        Assert.Equal({perfil}, acessos.DevolveNomesPerfisUtilizador("CIBE", idUser))
        Assert.Equal(New Dictionary(Of Integer, String) From {{id, perfil}}, acessos.DevolvePerfisUtilizador("CIBE", idUser))
        Assert.Equal({perfil}, acessos.DevolveDcIdUtilizador_NomesPerfis({idUser}.ToList())(idUser))
        Assert.Single(GalmelioMembership.GetPerfisUtilizadorAplicacao("CIBE", idUser))
        ' Removing the profile also ends the user's link to it.
        Assert.True(acessos.RemoverPerfil("CIBE", id))
        Assert.False(acessos.TemUtilizadoresAssociados(perfil))
    End Sub

    <Fact>
    Public Sub UsersConnectionStringIsTheSetting()
        Assert.Equal(Configuration.ConfigurationManager.AppSettings("ConexaoUtilizadores"), SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores())
    End Sub

End Class
