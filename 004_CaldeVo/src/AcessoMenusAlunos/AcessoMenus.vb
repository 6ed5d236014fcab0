' Reads, builds and changes access profiles and their links to users through parameterised queries
' on the connection string in the ConexaoUtilizadores app setting, each call opening its own
' query. Profile lists come back as dictionaries keyed by profile id. The access-building methods
' take such a dictionary, together with a default menu list and an optional saved list, and
' produce one configuracaodeAcesso per profile and submenu. The write methods report failure by
' returning False instead of throwing. Several methods fix the application name to 'CIBE' inside
' the SQL rather than taking it as an argument.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Data.SqlClient
Imports CaldeVo.DAL
Imports System.Configuration
Namespace AcessoMenusAlunos
''' <summary>
''' Holds no state of its own, so any instance can serve any call; every database method reads the
''' connection string afresh.
''' </summary>
Public Class AcessoMenus
    Implements IBDConAcessoMenus


    ''' <summary>
    ''' Devolve um dicionario com todos os perfis de uma determinada aplicação, <Key:IdPerfil(int), Value:NomePerfil(String)>
    ''' </summary>
    Public Function ConstroiDCPerfis(nomeApp As String) As System.Collections.Generic.Dictionary(Of Integer, String) Implements IBDConAcessoMenus.ConstroiDCPerfis
        ' Keyed by profile id; ContainsKey below keeps the first name seen if the join returns an
        ' id twice.
        Dim dcPerfil As New Dictionary(Of Integer, String)

        ' The application name is upper-cased on the database side only, so nomeApp matches only
        ' when the caller passes it already in upper case.
        Dim sql As String = "SELECT DISTINCT Pk_PerfilDaAplicacao IdPerfil, PerfilDaAplicacao.Nome " & _
                       " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                       " Where ({ fn UCASE(Aplicacao.Nome) } = @nomeApp) "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp))

        For Each dr As DataRow In dt.Rows
            ' A null or missing id is read with 0 as the fallback, so such rows all collapse onto
            ' key 0.
            Dim idPerfil As Integer = dr.Try("IdPerfil", 0)
            If Not dcPerfil.ContainsKey(idPerfil) Then
                dcPerfil.Add(idPerfil, dr.Try("Nome"))
            End If
        Next


        Return dcPerfil
    End Function

    ''' <summary>
    ''' Returns profiles × defaults entries, e.g. 3 profiles and 10 default submenus give 30. Each
    ''' entry starts as a fresh copy of a default, so acessosPorDefeito is never changed. Its four
    ''' permission flags are then replaced by a saved entry when one matches.
    ''' </summary>
    Public Function GetUtilizadoresEAcessosMenus(dcperfis As Dictionary(Of Integer, String), acessosPorDefeito As List(Of configuracaodeAcesso), acessosGuardados As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso) Implements IBDConAcessoMenus.GetUtilizadoresEAcessosMenus
        Dim lstAcesso As New List(Of configuracaodeAcesso)

        For Each keyValue As KeyValuePair(Of Integer, String) In dcperfis

            Dim NomeDoPerfil As String = keyValue.Value

            '# Cria lista de acessos, para este perfil, com os acessos guardados
            Dim lstAcessosPerfil As List(Of configuracaodeAcesso) = acessosPorDefeito.Select(Function(x) New configuracaodeAcesso(x.IdSubMenu, x.DescSubMenu, x.FkMenuPai, x.DescMenuPai, "", x.PCriar, x.PEditar, x.PApagar, x.SoLeitura, x.CodigoMenuSub)).ToList

            For Each acesso As configuracaodeAcesso In lstAcessosPerfil
                acesso.NomePerfil = NomeDoPerfil
                '# Obter da List guardada (se existir), a configuração de Acesso para este Submenu
                Dim AcessoGuardado As configuracaodeAcesso = Nothing
                ' A saved entry matches on profile name plus submenu and parent-menu descriptions,
                ' not on ids. Find takes the first match, and a Nothing saved list leaves every
                ' default in place.
                If (acessosGuardados IsNot Nothing) Then AcessoGuardado = acessosGuardados.Find(Function(x) x.NomePerfil = NomeDoPerfil AndAlso x.DescSubMenu = acesso.DescSubMenu AndAlso x.DescMenuPai = acesso.DescMenuPai)
                '# Se existir, atribuir esta config. no nosso acesso
                If AcessoGuardado IsNot Nothing Then
                    acesso.PCriar = AcessoGuardado.PCriar
                    acesso.PEditar = AcessoGuardado.PEditar
                    acesso.PApagar = AcessoGuardado.PApagar
                    acesso.SoLeitura = AcessoGuardado.SoLeitura
                End If
            Next

            '# Adicionar esta lista de acessos do perfil à variável Global
            lstAcesso.AddRange(lstAcessosPerfil)
        Next

        Return lstAcesso
    End Function

    ''' <summary>
    ''' Follows exactly the same steps as GetUtilizadoresEAcessosMenus: copies the defaults per
    ''' profile and overlays the matching saved flags.
    ''' </summary>
    Public Function GetPerfilEAcessosMenus(dcperfis As Dictionary(Of Integer, String), acessosPorDefeito As List(Of configuracaodeAcesso), acessosGuardados As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso)
        Dim lstAcesso As New List(Of configuracaodeAcesso)

        For Each keyValue As KeyValuePair(Of Integer, String) In dcperfis

            Dim NomeDoPerfil As String = keyValue.Value

            '# Cria lista de acessos, para este perfil, com os acessos guardados
            Dim lstAcessosPerfil As List(Of configuracaodeAcesso) = acessosPorDefeito.Select(Function(x) New configuracaodeAcesso(x.IdSubMenu, x.DescSubMenu, x.FkMenuPai, x.DescMenuPai, "", x.PCriar, x.PEditar, x.PApagar, x.SoLeitura, x.CodigoMenuSub)).ToList

            For Each acesso As configuracaodeAcesso In lstAcessosPerfil
                acesso.NomePerfil = NomeDoPerfil
                '# Obter da List guardada (se existir), a configuração de Acesso para este Submenu
                Dim AcessoGuardado As configuracaodeAcesso = Nothing
                If (acessosGuardados IsNot Nothing) Then AcessoGuardado = acessosGuardados.Find(Function(x) x.NomePerfil = NomeDoPerfil AndAlso x.DescSubMenu = acesso.DescSubMenu AndAlso x.DescMenuPai = acesso.DescMenuPai)
                '# Se existir, atribuir esta config. no nosso acesso
                If AcessoGuardado IsNot Nothing Then
                    acesso.PCriar = AcessoGuardado.PCriar
                    acesso.PEditar = AcessoGuardado.PEditar
                    acesso.PApagar = AcessoGuardado.PApagar
                    acesso.SoLeitura = AcessoGuardado.SoLeitura
                End If
            Next

            '# Adicionar esta lista de acessos do perfil à variável Global
            lstAcesso.AddRange(lstAcessosPerfil)
        Next

        Return lstAcesso
    End Function

    ''' <summary>
    ''' Builds the access list for a single new profile. Every copied entry has its four flags
    ''' cleared, except the one whose parent menu is "Área Administrativa - Utilizadores" and whose
    ''' submenu is "Gestão Utilizadores", which keeps its default flags.
    ''' </summary>
    Public Function AddNovoPerfilALista(nomeperfil As String, acessosPorDefeito As List(Of configuracaodeAcesso)) As List(Of configuracaodeAcesso) Implements IBDConAcessoMenus.AddNovoPerfilALista
        Dim lstAcesso As New List(Of configuracaodeAcesso)

        ' The escaped name, not the raw argument, is what ends up in NomePerfil on every entry.
        nomeperfil = UtilService.SQLEscapeString(nomeperfil)

        '# Cria lista de acessos, para este perfil, com os acessos guardados
        Dim lstAcessosPerfil As List(Of configuracaodeAcesso) = acessosPorDefeito.Select(Function(x) New configuracaodeAcesso(x.IdSubMenu, x.DescSubMenu, x.FkMenuPai, x.DescMenuPai, "", x.PCriar, x.PEditar, x.PApagar, x.SoLeitura, x.CodigoMenuSub)).ToList

        For Each acesso As configuracaodeAcesso In lstAcessosPerfil
            acesso.NomePerfil = nomeperfil
            ' True unless both descriptions match. For example, parent "Área Administrativa -
            ' Utilizadores" with submenu "Outro" is still cleared, and only the exact pair keeps
            ' its defaults.
            If (Not acesso.DescMenuPai = "Área Administrativa - Utilizadores" OrElse Not acesso.DescSubMenu = "Gestão Utilizadores") Then
                acesso.PCriar = False
                acesso.PEditar = False
                acesso.PApagar = False
                acesso.SoLeitura = False
            End If

        Next

        '# Adicionar esta lista de acessos do perfil à variável Global
        lstAcesso.AddRange(lstAcessosPerfil)

        Return lstAcesso
    End Function


    ''' <summary>
    ''' Checks whether another profile of the application already has this name. The row with
    ''' idPerfil is excluded, so a profile being renamed does not clash with itself, and passing an
    ''' id that matches no row checks all profiles. Both names are compared upper-cased on the
    ''' database side only.
    ''' </summary>
    Public Function ExistePerfil(nomeApp As String, nomePerfil As String, idPerfil As Integer) As Boolean
        Dim sql As String = "SELECT DISTINCT PerfilDaAplicacao.Nome " & _
                       " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                       " Where ({ fn UCASE(Aplicacao.Nome) } = @nomeApp  and { fn UCASE (PerfilDaAplicacao.Nome) } = @nomePerfil " & _
                       " and PerfilDaAplicacao.PK_PerfilDaAplicacao<> @idPerfil ) "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp), MilaLia.Core.SQL.Parameter("nomePerfil", nomePerfil), MilaLia.Core.SQL.Parameter("idPerfil", idPerfil))

        ' A count above zero means the name is already taken by a different profile.
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Looks up the application key first, then inserts the profile under it. Returns False when no
    ''' application matches or when either step throws.
    ''' </summary>
    Public Function NovoPerfil(nomeApp As String, nomePerfil As String) As Boolean
        Dim PK_Aplicacao As Integer = 0
        Try

            Dim sql As String = "SELECT PK_Aplicacao " & _
                           " From Aplicacao " & _
                           " Where ({ fn UCASE(Nome) } = @nomeApp ) "
            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp))

            If dt.Rows.Count = 0 Then
                Return False
            Else
                ' Takes the first column of the first row; any further matching applications are
                ' ignored.
                PK_Aplicacao = dt.Rows(0).Item(0)
            End If

        Catch ex As Exception
            Return False
        End Try

        Try

            ' Nothing here checks for a duplicate name; callers use ExistePerfil for that before
            ' inserting.
            Dim sql As String = "insert into PerfilDaAplicacao (Nome,FK_Aplicacao) values(@nomePerfil, @PK_Aplicacao) "
            MilaLia.Core.SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomePerfil", nomePerfil), MilaLia.Core.SQL.Parameter("PK_Aplicacao", PK_Aplicacao))

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Renames by primary key only; nomeApp plays no part in the query.
    ''' </summary>
    Public Function ActualizarPerfil(nomeApp As String, idPerfil As Integer, nomePerfil As String) As Boolean
        Try

            Dim sql As String = "update PerfilDaAplicacao set Nome=@nomePerfil where PK_PerfilDaAplicacao=@idPerfil "
            MilaLia.Core.SQL.X(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomePerfil", nomePerfil), MilaLia.Core.SQL.Parameter("idPerfil", idPerfil))

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Application 'CIBE' is fixed in the SQL. The argument is upper-cased with UCase so that it
    ''' matches the upper-cased column whatever casing the caller uses.
    ''' </summary>
    Public Function TemUtilizadoresAssociados(nomeperfil As String) As Boolean
        Dim Sql As String = ""
        Dim ConStr As String = ConfigurationManager.AppSettings("ConexaoUtilizadores")
        Sql = "SELECT PK_UtilizadorNoPerfil "
        Sql += "FROM UtilizadorNoPerfil "
        Sql += "INNER JOIN PerfilDaAplicacao ON UtilizadorNoPerfil.FK_PerfilDaAplicacao = PerfilDaAplicacao.PK_PerfilDaAplicacao "
        Sql += "INNER JOIN Aplicacao ON PerfilDaAplicacao.FK_Aplicacao = Aplicacao.PK_Aplicacao "
        Sql += "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CIBE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = @nomeperfil ) "

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConStr, Sql, MilaLia.Core.SQL.Parameter("nomeperfil", UCase(nomeperfil)))

        If (dt.Rows.Count > 0) Then Return True Else Return False
    End Function

    ''' <summary>
    ''' User links are deleted before the profile itself, so no UtilizadorNoPerfil row is left
    ''' pointing at a removed profile. The two deletes are separate calls: if the second fails, the
    ''' links are already gone and False is returned.
    ''' </summary>
    Public Function RemoverPerfil(nomeApp As String, idPerfil As Integer) As Boolean
        Try

            Dim ConStr As String = ConfigurationManager.AppSettings("ConexaoUtilizadores")
            Dim SQL As String = "delete from UtilizadorNoPerfil WHERE FK_PerfilDaAplicacao = @idPerfil "
            MilaLia.Core.SQL.X(ConStr, SQL, MilaLia.Core.SQL.Parameter("idPerfil", idPerfil))
            SQL = "delete from PerfilDaAplicacao where PK_PerfilDaAplicacao=@idPerfil "
            MilaLia.Core.SQL.X(ConStr, SQL, MilaLia.Core.SQL.Parameter("idPerfil", idPerfil))

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the empty string when the id does not exist.
    ''' </summary>
    Public Function DevolveNomePerfil(idPerfil As Integer) As String
        Dim sql As String = "SELECT DISTINCT Nome " & _
                      " From PerfilDaAplicacao " & _
                      " Where PK_PerfilDaAplicacao=@idPerfil "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("idPerfil", idPerfil))

        If dt.Rows.Count = 0 Then
            Return ""
        Else
            Return dt.Rows(0).Item(0)
        End If
    End Function

    ''' <summary>
    ''' Rows are distinct on whole link rows, so a name can repeat. The list keeps each name once,
    ''' in the order first seen.
    ''' </summary>
    Public Function DevolveNomesPerfisUtilizador(nomeApp As String, PK_Utilizador As Integer) As List(Of String)

        Dim lstNomesPerfil As New List(Of String)
        Dim sql As String = "SELECT DISTINCT PerfilDaAplicacao.Nome,UtilizadorNoPerfil.*" & _
                      " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                      " INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao " & _
                      " Where ({ fn UCASE(Aplicacao.Nome) } = @nomeApp and FK_Utilizador=@PK_Utilizador )"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp), MilaLia.Core.SQL.Parameter("PK_Utilizador", PK_Utilizador))

        For Each dr As DataRow In dt.Rows
            Dim nomePerfil As String = dr.Try("Nome")
            If Not lstNomesPerfil.Contains(nomePerfil) Then
                lstNomesPerfil.Add(nomePerfil)
            End If
        Next

        Return lstNomesPerfil
    End Function

    Public Function DevolvePerfisUtilizador(nomeApp As String, PK_Utilizador As Integer) As System.Collections.Generic.Dictionary(Of Integer, String)
        Dim dcPerfil As New Dictionary(Of Integer, String)

        ' Selecting only the name and profile key lets DISTINCT collapse repeated links to the
        ' same profile.
        Dim sql As String = "SELECT DISTINCT PerfilDaAplicacao.Nome,UtilizadorNoPerfil.FK_PerfilDaAplicacao " & _
                       " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                       " INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao " & _
                       " Where ({ fn UCASE(Aplicacao.Nome) } = @nomeApp and FK_Utilizador=@PK_Utilizador )"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp), MilaLia.Core.SQL.Parameter("PK_Utilizador", PK_Utilizador))

        For Each dr As DataRow In dt.Rows
            ' The key comes from the link table, which equals the profile's own key through the
            ' join.
            Dim PK_PerfilDaAplicacao As Integer = dr.Try("FK_PerfilDaAplicacao", 0)
            If Not dcPerfil.ContainsKey(PK_PerfilDaAplicacao) Then
                dcPerfil.Add(PK_PerfilDaAplicacao, dr.Try("Nome"))
            End If
        Next

        Return dcPerfil
    End Function

    ''' <summary>
    ''' Maps each user id to the distinct profile names that user holds in application 'CIBE'. Users
    ''' with no profile get no key at all. An empty input list returns an empty dictionary without
    ''' touching the database.
    ''' </summary>
    Public Function DevolveDcIdUtilizador_NomesPerfis(LstIdUtilizador As List(Of Integer)) As Dictionary(Of Integer, List(Of String))
        Dim dcNomesPerfisPorIdUtilizador As New Dictionary(Of Integer, List(Of String))

        If LstIdUtilizador.Count = 0 Then
            Return dcNomesPerfisPorIdUtilizador
        End If

        Dim BD As New UtilService
        ' The ids are split with 1000 as the size argument, and one query runs per resulting list,
        ' so each IN clause stays bounded.
        Dim lstlstids As List(Of List(Of Integer)) = BD.GetSplittedList(LstIdUtilizador, 1000)

        Dim ConStr As String = ConfigurationManager.AppSettings("ConexaoUtilizadores")

        For Each lst As List(Of Integer) In lstlstids
            ' The IN list is built into the SQL text by UtilService.BuildIN, so the query is run
            ' with EmptyParam.
            Dim sql As String = "SELECT DISTINCT PerfilDaAplicacao.Nome,UtilizadorNoPerfil.*" &
                      " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " &
                      " INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao " &
                      " Where ({ fn UCASE(Aplicacao.Nome) } = 'CIBE' AND FK_Utilizador IN " + UtilService.BuildIN(lst, "") & ")"

            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConStr, sql, MilaLia.Core.SQL.EmptyParam)

            For Each dr As DataRow In dt.Rows
                Dim idUtilizador As Integer = dr.Try("FK_Utilizador", 0)
                Dim NomePerfil As String = dr.Try("Nome")

                ' The dictionary accumulates across batches, so a user seen in several rows or
                ' batches shares one list.
                If Not dcNomesPerfisPorIdUtilizador.ContainsKey(idUtilizador) Then
                    dcNomesPerfisPorIdUtilizador.Add(idUtilizador, New List(Of String))
                End If

                If Not dcNomesPerfisPorIdUtilizador(idUtilizador).Contains(NomePerfil) Then
                    dcNomesPerfisPorIdUtilizador(idUtilizador).Add(NomePerfil)
                End If

            Next
        Next

        Return dcNomesPerfisPorIdUtilizador
    End Function

    ''' <summary>
    ''' Returns 0 when no profile matches. The profile name is compared as stored, while the
    ''' application name is compared upper-cased on the database side.
    ''' </summary>
    Public Function GetFK_PerfilDaAplicacao(nomeApp As String, NomePerfil As String) As Integer

        Dim sql As String = "SELECT DISTINCT PerfilDaAplicacao.Nome,PerfilDaAplicacao.PK_PerfilDaAplicacao " & _
                 " From Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao " & _
                 " Where ({ fn UCASE(Aplicacao.Nome) } = @nomeApp AND PerfilDaAplicacao.Nome=@NomePerfil )"
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConfigurationManager.AppSettings("ConexaoUtilizadores"), sql, MilaLia.Core.SQL.Parameter("nomeApp", nomeApp), MilaLia.Core.SQL.Parameter("NomePerfil", NomePerfil))

        If dt.Rows.Count = 0 Then
            Return 0
        Else
            Return dt.Rows(0).Try("PK_PerfilDaAplicacao", 0)
        End If
    End Function


    ''' <summary>
    ''' Does nothing when the user id is 0, the name is empty, or no 'CIBE' profile has that name.
    ''' </summary>
    Public Sub AssociaPerfilAoUtilizador(IdUtilizador As Integer, NomePerfil As String)

        If (IdUtilizador <> 0 AndAlso Not String.IsNullOrEmpty(NomePerfil)) Then

            Dim idPerfil As Integer = GetFK_PerfilDaAplicacao("CIBE", NomePerfil)

            If (idPerfil <> 0) Then

                Dim ConStr As String = ConfigurationManager.AppSettings("ConexaoUtilizadores")

                ' The IF NOT EXISTS guard makes repeated calls for the same user and profile
                ' insert the link only once.
                Dim SQL As String = "IF NOT EXISTS " & _
                                    " (SELECT * FROM UtilizadorNoPerfil " & _
                                    " WHERE FK_Utilizador = @IdUtilizador and FK_PerfilDaAplicacao=@FK_PerfilDaAplicacao ) " & _
                                    " INSERT INTO UtilizadorNoPerfil (FK_Utilizador,FK_PerfilDaAplicacao) " & _
                                    " Values  (@IdUtilizador , @FK_PerfilDaAplicacao )"
                MilaLia.Core.SQL.X(ConStr, SQL, MilaLia.Core.SQL.Parameter("IdUtilizador", IdUtilizador), MilaLia.Core.SQL.Parameter("FK_PerfilDaAplicacao", idPerfil))

            End If
        End If

    End Sub

End Class
End Namespace
