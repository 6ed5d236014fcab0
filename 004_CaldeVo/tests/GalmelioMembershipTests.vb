Imports CaldeVo.AcessoMenusAlunos

Public Class GalmelioMembershipTests

    ''' <summary>
    ''' A unique login: "u" plus 12 hex digits of a new Guid.
    ''' </summary>
    Private Shared Function NewLogin() As String
        Return "u" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    <Fact>
    Public Sub UserIsCreatedValidatedReadUpdatedListedAndDeleted()
        Dim login = NewLogin()
        Assert.Equal(login, GalmelioMembership.CreateUser(login, "segredo", Nothing).UserName)
        ' The user's key; it reads 0 once the user is deleted.
        Dim id = GalmelioMembership.GetPkUtilizador(login)
        Assert.True(GalmelioMembership.ValidateUser(login, "segredo"))
        Assert.False(GalmelioMembership.ValidateUser(login, "outro"))
        Assert.False(GalmelioMembership.IsLDAP())
        Assert.Equal("CIBE", GalmelioMembership.GetAplicationName())

        Dim user = GalmelioMembership.GetUser(id)
        ' An email changed through UpdateUser persists, as reading the user back by login shows.
        user.Email = login & "@escola.pt"
        GalmelioMembership.UpdateUser(user)
        Assert.Equal(login & "@escola.pt", GalmelioMembership.GetUser(login).Email)
        Assert.Contains(login, GalmelioMembership.GetAllUsers().Cast(Of Web.Security.MembershipUser).Select(Function(u) u.UserName))

        ' A user with no profiles can be deleted; afterwards a lookup by login gives Nothing.
        Assert.True(GalmelioMembership.PodeApagarUser(id))
        GalmelioMembership.DeleteUser(id)
        Assert.Null(GalmelioMembership.GetUser(login))
        Assert.Equal(0, GalmelioMembership.GetPkUtilizador(login))
    End Sub

    <Fact>
    Public Sub NamesComeFromTheUsersTableUnlessATeacherIsLinked()
        ' Two consecutive random ids between 10000000 and 19999999; the second is the first plus
        ' 1.
        Dim ids = {New Random().Next(10000000, 20000000), 0}
        ids(1) = ids(0) + 1
        GalmelioMembership.InserirNome(ids(0), "Ana")
        GalmelioMembership.UpdateNome(ids(0), "Ana Silva")
        GalmelioMembership.UpdateNome(ids(1), "Rui")
        Assert.Equal("Ana Silva", GalmelioMembership.GetNome(ids(0)))
        ' LAST_INSERT_ID() links ids(1) to the teacher inserted in the same batch, whose name then
        ' replaces "Rui".
        SQL.X(BdItem.CRE, "INSERT INTO D_Professor (Nome) VALUES ('Professor Rui'); INSERT INTO D_LigacaoUtilizadorProfessor (Fk_Utilizador, Fk_Professor) VALUES (@id, LAST_INSERT_ID())", SQL.Parameter("id", ids(1)))

        Dim expected As New Dictionary(Of Integer, String) From {{ids(0), "Ana Silva"}, {ids(1), "Professor Rui"}}
        Assert.Equal(expected, GalmelioMembership.GetAllUserNames(ids.ToList()))
        Assert.Equal(expected, GalmelioMembership.GetDicIdUserNames(ids.ToList()))
        ' The form without a list covers every user and gives the same linked name.
        Assert.Equal("Professor Rui", GalmelioMembership.GetAllUserNames()(ids(1)))
        GalmelioMembership.ApagarNome(ids(0))
        ' Once removed, the name reads as an empty string instead of failing.
        Assert.Equal("", GalmelioMembership.GetNome(ids(0)))
    End Sub

    <Fact>
    Public Sub ProfilesAreRolesAndAUserWithProfilesInTwoApplicationsCannotBeDeleted()
        Dim login = NewLogin(), perfil = NewLogin(), app = NewLogin().ToUpper()
        Dim acessos As New AcessoMenus()
        GalmelioMembership.CreateUser(login, "segredo", "")
        Dim id = GalmelioMembership.GetPkUtilizador(login)
        SQL.X(BdItem.Cibe, "IF NOT EXISTS (SELECT * FROM Aplicacao WHERE Nome = 'CIBE') INSERT INTO Aplicacao (Nome) VALUES ('CIBE')")
        SQL.X(BdItem.Cibe, "INSERT INTO Aplicacao (Nome) VALUES (@app)", SQL.Parameter("app", app))
        ' One profile in CIBE and two in the new application; the user is linked only to the CIBE
        ' one.
        acessos.NovoPerfil("CIBE", perfil)
        acessos.NovoPerfil(app, "A")
        acessos.NovoPerfil(app, "B")
        acessos.AssociaPerfilAoUtilizador(id, perfil)
        Dim idPerfil = acessos.GetFK_PerfilDaAplicacao("CIBE", perfil)

        Assert.Equal({login}, GalmelioMembership.GetAllUsersInRole(perfil).Select(Function(u) u.UserName))
        Dim link = GalmelioMembership.GetPerfisUtilizadorAplicacao("CIBE", id).Single()
        ' The link's value holds the user id, the profile id, then 0.
        Assert.Equal(New Integer() {id, idPerfil, 0}, link.Value.AsEnumerable())
        Assert.Equal(link.Value, GalmelioMembership.GetPerfisUtilizadoresAplicacao("CIBE")(link.Key))
        ' Keyed by link, giving that link's profile id.
        Assert.Equal(New Dictionary(Of Integer, Integer) From {{link.Key, idPerfil}}, GalmelioMembership.GetPerfisUtilizador(idPerfil, id))
        ' Profiles in CIBE alone do not block deletion.
        Assert.True(GalmelioMembership.PodeApagarUser(id))

        GalmelioMembership.AtribuirPerfisUtilizadoresAplicacao(app, id)
        ' The second call adds no links: two profiles give two links, not four.
        GalmelioMembership.AtribuirPerfisUtilizadoresAplicacao(app, id)
        Assert.Equal(2, GalmelioMembership.GetPerfisUtilizadorAplicacao(app, id).Count)
        Dim msg = ""
        ' With profiles in another application the user can't be deleted, and msg explains why.
        Assert.False(GalmelioMembership.PodeApagarUser(id, msg))
        Assert.Contains("outras aplicações", msg)
    End Sub

End Class
