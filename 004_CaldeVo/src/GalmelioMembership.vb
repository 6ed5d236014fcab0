Imports MilaLia.Core.Shared
Imports System.Security.Cryptography
Imports System.Web.Security
Imports System.Data
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports System.Configuration
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports CaldeVo.DAL

''' <summary>
''' Manages application users by combining an ASP.NET membership provider with direct SQL on the
''' database named by the ConexaoUtilizadores setting. Account lookup, creation, update and deletion
''' go through the provider registered under PROVIDER_NAME. ValidateUser, IsLDAP and the
''' Ldap-suffixed lookups use whichever provider is the configured default instead. Display names
''' come from NomesUtilizadores, but teacher names read from the BdItem.CRE database are gathered
''' first and take precedence. Profile assignments in UtilizadorNoPerfil are read per user or per
''' application, bulk-assigned per application, and checked by PodeApagarUser before a user is
''' deleted.
''' </summary>
Public Class GalmelioMembership
    ''' <summary>
    ''' Nome do Provider Específico a ser usado para o User Manager
    ''' </summary>
    Public Const PROVIDER_NAME As String = "GalmelioTruncaturaMembershipProvider"

    ''' <summary>
    ''' Resolved once, when the class is first used. If no provider is registered under
    ''' PROVIDER_NAME, Providers.Item yields Nothing and every member that goes through this field
    ''' fails.
    ''' </summary>
    Private Shared I9Provider As MembershipProvider = System.Web.Security.Membership.Providers.Item(PROVIDER_NAME)

    ''' <summary>
    ''' Goes through the default Membership provider, not I9Provider, so the answer depends on which
    ''' provider the configuration makes the default.
    ''' </summary>
    Public Shared Function ValidateUser(ByVal login As String, ByVal password As String) As Boolean
        Return Membership.ValidateUser(login, password)
    End Function
    ''' <summary>
    ''' True only when the default provider's configured name is exactly LdapMembershipProvider; the
    ''' comparison is case-sensitive.
    ''' </summary>
    Public Shared Function IsLDAP() As Boolean
        Return (System.Web.Security.Membership.Provider.Name = "LdapMembershipProvider")
    End Function
    ''' <summary>
    ''' Returns 0 when the login is unknown. Otherwise it relies on the provider's ProviderUserKey
    ''' being convertible to Integer, and CInt throws if it is not.
    ''' </summary>
    Public Shared Function GetPkUtilizador(ByVal login As String) As Integer
        Dim user As MembershipUser = GetUser(login)
        If user Is Nothing Then
            Return 0
        End If
        Return CInt(user.ProviderUserKey)
    End Function

#Region "CRUD User"

    ''' <summary>
    ''' Obtem Utilizador
    ''' </summary>
    ''' <param name="login"></param>
    ''' <returns></returns>
    Public Shared Function GetUser(ByVal login As String) As MembershipUser
        ' Passing False as userIsOnline means the lookup does not touch the user's last-activity
        ' timestamp; the integer overload below does the same, keyed by provider user key.
        Return I9Provider.GetUser(login, False)
    End Function
    Public Shared Function GetUser(ByVal userId As Integer) As MembershipUser
        Return I9Provider.GetUser(userId, False)
    End Function

    ''' <summary>
    ''' Criar Utilizador
    ''' </summary>
    ''' <param name="login"></param>
    ''' <param name="password"></param>
    ''' <param name="email"></param>
    ''' <returns></returns>
    Public Shared Function CreateUser(ByVal login As String, ByVal password As String, ByVal email As String) As MembershipUser
        ' A Nothing email is sent as an empty string. The question and answer are empty and the
        ' account is created approved. The ByRef status argument is a literal, so the caller never
        ' sees the creation status.
        Return I9Provider.CreateUser(login, password, If(email Is Nothing, "", email), "", "", True, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Guardar/Atualiza Utilizador
    ''' </summary>
    ''' <param name="user"></param>
    Public Shared Sub UpdateUser(ByVal user As MembershipUser)
        I9Provider.UpdateUser(user)
    End Sub

    ''' <summary>
    ''' Obtem Utilizadores
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetAllUsers() As MembershipUserCollection
        ' Reads only page 0 with a page size of 10000, so users beyond the first 10000 are not
        ' returned; the total-record count argument is discarded.
        Return I9Provider.GetAllUsers(0, 10000, Nothing)
    End Function

    ''' <summary>
    ''' Role membership comes from the default Roles provider, while users are fetched from
    ''' I9Provider. The Select is lazy, so each enumeration of the result repeats one provider
    ''' lookup per name.
    ''' </summary>
    Public Shared Function GetAllUsersInRole(ByVal role As String) As IEnumerable(Of MembershipUser)
        Dim lst = Roles.GetUsersInRole(role)

        Return lst.Select(Function(x) I9Provider.GetUser(x, False))
    End Function

    ''' <summary>
    ''' Apaga Utilizador
    ''' </summary>
    ''' <param name="pkUtilizador"></param>
    Public Shared Sub DeleteUser(ByVal pkUtilizador As Integer)
        ' An id that resolves to no user makes this a silent no-op. Passing False means the
        ' provider is not asked to remove related data.
        Dim user = GetUser(pkUtilizador)
        If user Is Nothing Then Return
        I9Provider.DeleteUser(user.UserName, False)
    End Sub
#End Region

    ''' <summary>
    ''' Starts from the teacher names and adds NomesUtilizadores rows only for ids not already
    ''' present, so teacher names win. Example: teachers {5:"A"}, table rows 5:"B" and 7:"C" give
    ''' the query NOT IN (5) and the result {5:"A", 7:"C"}.
    ''' </summary>
    Public Shared Function GetAllUserNames() As Dictionary(Of Integer, String)
        Dim dic As Dictionary(Of Integer, String) = GetNomesProfessores()
        Dim cmd As String = "SELECT * FROM NomesUtilizadores "

        Dim lstids As List(Of Integer) = dic.Keys.ToList()
        ' With no teacher names the WHERE clause is omitted and the whole NomesUtilizadores table
        ' is read.
        If lstids.Count > 0 Then
            cmd = cmd & "WHERE FK_Utilizador NOT IN " + DAL.UtilService.BuildIN(lstids, "")
        End If

        Dim dtUtilizador As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), cmd, SQL.EmptyParam)
        For Each UtilizadorRow As DataRow In dtUtilizador.Rows
            dic.Item(CInt(UtilizadorRow("FK_Utilizador"))) = CStr(UtilizadorRow("Nome"))
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Default-provider counterpart of GetAllUsers, with the same 10000-user page limit.
    ''' </summary>
    Public Shared Function GetAllUsersLdap() As MembershipUserCollection
        Return Membership.GetAllUsers(0, 10000, Nothing)
    End Function

    ''' <summary>
    ''' Reads every user-to-teacher link from the CRE database. A user linked to several teachers
    ''' keeps the name from the last row read. Any error yields an empty dictionary, so callers fall
    ''' back to NomesUtilizadores alone.
    ''' </summary>
    Private Shared Function GetNomesProfessores() As Dictionary(Of Integer, String)
        Try
            Dim cmd As String
            ' NOTA: Workaround para por os nomes dos professores no utilizador caso estes não estejam preenchidos
            ' Problema causado na migração impedia a seleção dos nomes para relatório de professores.
            cmd = "Select Fk_Utilizador, Nome FROM D_LigacaoUtilizadorProfessor INNER JOIN D_Professor ON D_Professor.Pk_Professor=D_LigacaoUtilizadorProfessor.Fk_Professor "

            Dim dt1 As DataTable = MilaLia.Core.SQL.Q(BdItem.CRE, cmd, MilaLia.Core.SQL.EmptyParam)
            Dim dic As New Dictionary(Of Integer, String)
            For Each Row As DataRow In dt1.Rows
                Dim PkUtilizador As Integer = Row.Try("Fk_Utilizador", 0)
                Dim Nome As String = Row.Try("Nome", "")
                dic(PkUtilizador) = Nome
            Next
            Return dic
        Catch ex As Exception
            Return New Dictionary(Of Integer, String)
        End Try
    End Function
    ''' <summary>
    ''' Same lookup restricted to the given ids. An empty list returns before any query is sent, so
    ''' BuildIN never receives an empty list here.
    ''' </summary>
    Private Shared Function GetNomesProfessores(ids As List(Of Integer)) As Dictionary(Of Integer, String)
        If ids.Count = 0 Then Return New Dictionary(Of Integer, String)
        Try
            Dim cmd As String
            ' NOTA: Workaround para por os nomes dos professores no utilizador caso estes não estejam preenchidos
            ' Problema causado na migração impedia a seleção dos nomes para relatório de professores.
            cmd = "Select Fk_Utilizador, Nome FROM D_LigacaoUtilizadorProfessor INNER JOIN D_Professor ON D_Professor.Pk_Professor=D_LigacaoUtilizadorProfessor.Fk_Professor WHERE Fk_Utilizador IN " + DAL.UtilService.BuildIN(ids, "")

            Dim dt1 As DataTable = MilaLia.Core.SQL.Q(BdItem.CRE, cmd, MilaLia.Core.SQL.EmptyParam)
            Dim dic As New Dictionary(Of Integer, String)
            For Each Row As DataRow In dt1.Rows
                Dim PkUtilizador As Integer = Row.Try("Fk_Utilizador", 0)
                Dim Nome As String = Row.Try("Nome", "")
                dic(PkUtilizador) = Nome
            Next
            Return dic
        Catch ex As Exception
            Return New Dictionary(Of Integer, String)
        End Try
    End Function

    ''' <summary>
    ''' Maps each PK_UtilizadorNoPerfil to its FK_PerfilDaAplicacao for one user. Rows are filtered
    ''' by user only, so profiles from every application are included.
    ''' </summary>
    Public Shared Function GetPerfisUtilizador(ByVal FK_PerfilDaAplicacao As Integer, ByVal PK_Utilizador As Integer) As Dictionary(Of Integer, Integer)
        Dim dic As New Dictionary(Of Integer, Integer)
        Dim dt As DataTable

        dt = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "SELECT * FROM UtilizadorNoPerfil where FK_Utilizador=@PK_Utilizador", SQL.Parameter("PK_Utilizador", PK_Utilizador))

        For Each dr As DataRow In dt.Rows
            dic(CInt(dr("PK_UtilizadorNoPerfil"))) = CInt(dr("FK_PerfilDaAplicacao"))
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Compares against the upper-cased Aplicacao.Nome, so NomeApp must already be upper case to
    ''' match. Each value is a three-slot array {user id, profile id, 0} keyed by the assignment's
    ''' primary key; the third slot is always 0 here.
    ''' </summary>
    Public Shared Function GetPerfisUtilizadoresAplicacao(ByVal NomeApp As String) As Dictionary(Of Integer, Integer())
        Dim dic As New Dictionary(Of Integer, Integer())
        Dim query = "SELECT DISTINCT UtilizadorNoPerfil.*  " + _
                "From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " + _
                " INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao " + _
                " Where ({ fn UCASE(Aplicacao.Nome) } = @NomeApp)"

        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), query, SQL.Parameter("NomeApp", NomeApp))
        For Each dr As DataRow In dt.Rows
            dic(CInt(dr("PK_UtilizadorNoPerfil"))) = {CInt(dr("FK_Utilizador")), CInt(dr("FK_PerfilDaAplicacao")), 0}
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Same shape and upper-case name rule as GetPerfisUtilizadoresAplicacao, limited to one user's
    ''' assignments.
    ''' </summary>
    Public Shared Function GetPerfisUtilizadorAplicacao(ByVal NomeApp As String, ByVal PK_Utilizador As Integer) As Dictionary(Of Integer, Integer())
        Dim dic As New Dictionary(Of Integer, Integer())
        Dim query = "SELECT DISTINCT UtilizadorNoPerfil.*  " + _
                "From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " + _
                " INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao " + _
                " Where ({ fn UCASE(Aplicacao.Nome) } = @NomeApp and UtilizadorNoPerfil.FK_Utilizador=@PK_Utilizador )"

        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), query, SQL.Parameter("NomeApp", NomeApp), SQL.Parameter("PK_Utilizador", PK_Utilizador))
        For Each dr As DataRow In dt.Rows
            dic(CInt(dr("PK_UtilizadorNoPerfil"))) = {CInt(dr("FK_Utilizador")), CInt(dr("FK_PerfilDaAplicacao")), 0}
        Next
        Return dic
    End Function
    ''' <summary>
    ''' Inserts one assignment for each profile of the application that the user does not yet hold.
    ''' Calling it again adds nothing, and an unmatched upper-case NomeApp inserts no rows.
    ''' </summary>
    Public Shared Sub AtribuirPerfisUtilizadoresAplicacao(ByVal NomeApp As String, ByVal PK_Utilizador As Integer)
        Dim query = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador,FK_PerfilDaAplicacao) SELECT @PK_Utilizador, PerfilDaAplicacao.PK_PerfilDaAplicacao " + _
                "From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " + _
                " Where ({ fn UCASE(Aplicacao.Nome) } = @NomeApp and PerfilDaAplicacao.PK_PerfilDaAplicacao NOT IN (SELECT FK_PerfilDaAplicacao FROM UtilizadorNoPerfil WHERE FK_Utilizador=@PK_Utilizador))"

        SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), query, SQL.Parameter("NomeApp", NomeApp), SQL.Parameter("PK_Utilizador", PK_Utilizador))
    End Sub

    ''' <summary>
    ''' Acts as an upsert: with no existing name row it inserts one and returns; otherwise it
    ''' updates the stored name.
    ''' </summary>
    Public Shared Sub UpdateNome(ByVal PK_Utilizador As Integer, ByVal nome As String)
        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "SELECT FK_Utilizador FROM NomesUtilizadores WHERE FK_Utilizador=@PK_Utilizador", SQL.Parameter("PK_Utilizador", PK_Utilizador))
        If dt.Rows.Count = 0 Then
            ' NOTA: Inserir registo caso utilizador tenha sido importado de outro lado
            ' Provavelmente, só será utilizado para contas do LDAP
            InserirNome(PK_Utilizador, nome)
            Return
        End If
        SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "update NomesUtilizadores set Nome=@nome where FK_Utilizador=@PK_Utilizador", SQL.Parameter("nome", nome), SQL.Parameter("PK_Utilizador", PK_Utilizador))
    End Sub

    Public Shared Sub InserirNome(ByVal PK_Utilizador As Integer, ByVal nome As String)
        SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "insert into NomesUtilizadores (Nome,FK_Utilizador) values (@nome, @PK_Utilizador)", SQL.Parameter("nome", nome), SQL.Parameter("PK_Utilizador", PK_Utilizador))
    End Sub

    ''' <summary>
    ''' Removes only the display-name row; the membership account and profile assignments are
    ''' untouched.
    ''' </summary>
    Public Shared Sub ApagarNome(ByVal PK_Utilizador As Integer)
        SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "delete from NomesUtilizadores where FK_Utilizador=@PK_Utilizador", SQL.Parameter("PK_Utilizador", PK_Utilizador))
    End Sub

    ''' <summary>
    ''' Returns False when no Utilizador row exists. It also returns False, setting Msg, when the
    ''' user's profiles span more than one application. Otherwise it returns the row's PodeApagar
    ''' flag. Example: profiles in applications 2 and 2 give one distinct id and pass; applications
    ''' 2 and 3 are rejected.
    ''' </summary>
    Public Shared Function PodeApagarUser(ByVal PK_Utilizador As Integer, Optional ByRef Msg As String = "") As Boolean
        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "SELECT PodeApagar FROM Utilizador where PK_Utilizador=@PK_Utilizador", SQL.Parameter("PK_Utilizador", PK_Utilizador))
        If dt.Rows.Count = 0 Then Return False

        ' Não pode apagar um utilizador se este tiver perfis em outras aplicações
        Dim cmd As String = "SELECT UtilizadorNoPerfil.FK_Utilizador,PerfilDaAplicacao.FK_Aplicacao"
        cmd &= " FROM UtilizadorNoPerfil inner join PerfilDaAplicacao on UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao"
        cmd &= " WHERE UtilizadorNoPerfil.FK_Utilizador=@PK_Utilizador "
        Dim dt2 As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), cmd, SQL.Parameter("PK_Utilizador", PK_Utilizador))
        Dim LstApp As New List(Of Integer)
        For Each dr As DataRow In dt2.Rows
            Dim PK_App As Integer = dr.Try("FK_Aplicacao", 0)
            ' Collects distinct application ids, so several profiles within the same application
            ' count once; a user with no profiles also passes this check.
            If LstApp.Contains(PK_App) Then Continue For
            LstApp.Add(PK_App)
        Next
        If LstApp.Count > 1 Then
            Msg = "Não pode apagar este utilizador porque tem perfis em outras aplicações"
            Return False
        End If
        Return dt.Rows(0).Try("PodeApagar", False)
    End Function

    ''' <summary>
    ''' Default-provider lookup by login, without updating the user's online timestamp.
    ''' </summary>
    Public Shared Function GetUserLdap(ByVal login As String) As MembershipUser
        Return Membership.GetUser(login, False)
    End Function

    ''' <summary>
    ''' Default-provider lookup that treats the integer as the provider user key.
    ''' </summary>
    Public Shared Function GetUserLdap(ByVal Id As Integer) As MembershipUser
        Return Membership.GetUser(Id)
    End Function

    Public Shared Function GetAplicationName() As String
        Return Membership.ApplicationName

    End Function

    ''' <summary>
    ''' Returns an empty string when the user has no NomesUtilizadores row; when several rows exist,
    ''' only the first row's name is used.
    ''' </summary>
    Public Shared Function GetNome(IdUtilizador As Integer) As String
        Dim dicNames As New Dictionary(Of Integer, String)
        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "SELECT * FROM NomesUtilizadores WHERE FK_Utilizador=@IdUtilizador", SQL.Parameter("IdUtilizador", IdUtilizador))

        If dt.Rows.Count = 0 Then Return ""
        Return dt.Rows(0).Try("Nome", "")
    End Function

    ''' <summary>
    ''' Teacher names are loaded first and stored names fill in only missing ids. The id list is
    ''' split by GetSplittedList with 1000 as its argument, and one IN query runs per chunk to keep
    ''' each statement's id list bounded.
    ''' </summary>
    Public Shared Function GetAllUserNames(ByVal LstIdUtilizador As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim dicNames As New Dictionary(Of Integer, String)
        If LstIdUtilizador.Count = 0 Then Return dicNames

        ' NOTA: Workaround para por os nomes dos professores no utilizador caso estes não estejam preenchidos
        ' Problema causado na migração impedia a seleção dos nomes para relatório de professores.
        dicNames = GetNomesProfessores(LstIdUtilizador)

        Dim Ut As New UtilService
        Dim lstlstids As List(Of List(Of Integer)) = Ut.GetSplittedList(LstIdUtilizador, 1000)
        Dim Conn As String = ConfigurationManager.AppSettings("ConexaoUtilizadores")

        For Each lst As List(Of Integer) In lstlstids
            Dim dt As DataTable = SQL.Q(Conn, "SELECT FK_Utilizador,Nome FROM NomesUtilizadores WHERE FK_Utilizador IN " + DAL.UtilService.BuildIN(lst, ""), SQL.EmptyParam)
            For Each Row As DataRow In dt.Rows
                Dim PkUtilizador As Integer = Row.Try("FK_Utilizador", 0)
                If dicNames.ContainsKey(PkUtilizador) Then Continue For
                dicNames(PkUtilizador) = Row.Try("Nome", "")
            Next
        Next
        Return dicNames
    End Function

    ''' <summary>
    ''' Same precedence as the list overload of GetAllUserNames, but all ids go into a single IN
    ''' query with no chunking, so very long lists produce one large statement.
    ''' </summary>
    Public Shared Function GetDicIdUserNames(ByVal LstIdsUtilizador As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim dicNames As New Dictionary(Of Integer, String)
        If LstIdsUtilizador.Count = 0 Then Return dicNames

        ' NOTA: Workaround para por os nomes dos professores no utilizador caso estes não estejam preenchidos
        ' Problema causado na migração impedia a seleção dos nomes para relatório de professores.
        dicNames = GetNomesProfessores(LstIdsUtilizador)

        Dim dt As DataTable = SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), "SELECT FK_Utilizador,Nome FROM NomesUtilizadores WHERE FK_Utilizador IN " + DAL.UtilService.BuildIN(LstIdsUtilizador, ""), SQL.EmptyParam)
        For Each Row As DataRow In dt.Rows
            Dim PkUtilizador As Integer = Row.Try("FK_Utilizador", 0)
            If dicNames.ContainsKey(PkUtilizador) Then Continue For
            dicNames(PkUtilizador) = Row.Try("Nome", "")
        Next
        Return dicNames
    End Function

End Class
