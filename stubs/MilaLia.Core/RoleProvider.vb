' Stand-in for the maker's role service as the web application configures it (system.web/roleManager):
' a role provider whose roles are the profiles of the application its "applicationName" attribute names
' (PerfilDaAplicacao of Aplicacao), a user being in the roles UtilizadorNoPerfil links them to, in the
' users database on the connection string its "connectionStringName" attribute names.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Web.Security

Namespace MilaLia.Core.Providers

    Public Class PerfilRoleProvider
        Inherits RoleProvider

        Private cs As String
        Public Overrides Property ApplicationName As String

        Private Const Links As String = " FROM Utilizador INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_Utilizador = Utilizador.PK_Utilizador" &
            " INNER JOIN PerfilDaAplicacao ON PerfilDaAplicacao.PK_PerfilDaAplicacao = UtilizadorNoPerfil.FK_PerfilDaAplicacao" &
            " INNER JOIN Aplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao WHERE Aplicacao.Nome = @app AND "

        Public Overrides Sub Initialize(name As String, config As NameValueCollection)
            MyBase.Initialize(name, config)
            cs = ConfigurationManager.ConnectionStrings(config("connectionStringName")).ConnectionString
            ApplicationName = config("applicationName")
        End Sub

        Private Function Column(query As String, key As String) As String()
            Return SQL.Q(cs, query, SQL.Parameter("app", ApplicationName), SQL.Parameter("k", key)).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
        End Function

        Public Overrides Function GetRolesForUser(username As String) As String()
            Return Column("SELECT DISTINCT PerfilDaAplicacao.Nome" & Links & "Utilizador.Login = @k", username)
        End Function

        Public Overrides Function GetUsersInRole(roleName As String) As String()
            Return Column("SELECT DISTINCT Utilizador.Login" & Links & "PerfilDaAplicacao.Nome = @k", roleName)
        End Function

        Public Overrides Function IsUserInRole(username As String, roleName As String) As Boolean
            Return GetRolesForUser(username).Contains(roleName)
        End Function

        ' Members nothing calls.
        Public Overrides Sub CreateRole(roleName As String)
            Throw New NotSupportedException() : End Sub
        Public Overrides Function DeleteRole(roleName As String, throwOnPopulatedRole As Boolean) As Boolean
            Throw New NotSupportedException() : End Function
        Public Overrides Function RoleExists(roleName As String) As Boolean
            Throw New NotSupportedException() : End Function
        Public Overrides Sub AddUsersToRoles(usernames As String(), roleNames As String())
            Throw New NotSupportedException() : End Sub
        Public Overrides Sub RemoveUsersFromRoles(usernames As String(), roleNames As String())
            Throw New NotSupportedException() : End Sub
        Public Overrides Function GetAllRoles() As String()
            Throw New NotSupportedException() : End Function
        Public Overrides Function FindUsersInRole(roleName As String, usernameToMatch As String) As String()
            Throw New NotSupportedException() : End Function

    End Class

End Namespace
