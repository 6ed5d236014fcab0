' Stand-in for the maker's sign-in service as the web application configures it (system.web/membership):
' a membership provider that keeps the users and their hashed passwords in the users database's
' Utilizador table, on the connection string its "connectionStringName" attribute names.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Web.Security
Imports MilaLia.Core.Extensions.Data

Namespace MilaLia.Core.Providers

    Public Class UtilizadorMembershipProvider
        Inherits MembershipProvider

        Private cs As String
        Public Overrides Property ApplicationName As String

        Public Overrides Sub Initialize(name As String, config As NameValueCollection)
            MyBase.Initialize(name, config)
            cs = ConfigurationManager.ConnectionStrings(config("connectionStringName")).ConnectionString
            ApplicationName = config("applicationName")
        End Sub

        ''' <summary>PBKDF2 of the password: the salt (new when none is given) followed by the hash, in base 64.</summary>
        Private Shared Function Hash(password As String, Optional salt As Byte() = Nothing) As String
            Using kdf = If(salt Is Nothing, New Rfc2898DeriveBytes(password, 16, 10000), New Rfc2898DeriveBytes(password, salt, 10000))
                Return Convert.ToBase64String(kdf.Salt.Concat(kdf.GetBytes(32)).ToArray())
            End Using
        End Function

        Private Function Users(where As String, ParamArray params As SqlParameter()) As MembershipUserCollection
            Dim list As New MembershipUserCollection()
            For Each r As DataRow In SQL.Q(cs, "SELECT PK_Utilizador, Login, Email FROM Utilizador " & where, params).Rows
                list.Add(New MembershipUser(Name, r("Login"), r("PK_Utilizador"), r.Try("Email", ""), "", "", True, False, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue))
            Next
            Return list
        End Function

        Public Overrides Function ValidateUser(username As String, password As String) As Boolean
            Dim stored = SQL.Q(cs, "SELECT Password FROM Utilizador WHERE Login = @login", SQL.Parameter("login", username)).FirstCell("")
            Return stored <> "" AndAlso Hash(password, Convert.FromBase64String(stored).Take(16).ToArray()) = stored
        End Function

        ''' <summary>
        ''' This stub ignores userIsOnline, so no last-activity time is recorded. Under the
        ''' membership provider contract, a true value updates the user's last-activity stamp.
        ''' </summary>
        Public Overrides Function GetUser(username As String, userIsOnline As Boolean) As MembershipUser
            Return Users("WHERE Login = @k", SQL.Parameter("k", username)).Cast(Of MembershipUser)().FirstOrDefault()
        End Function

        Public Overrides Function GetUser(providerUserKey As Object, userIsOnline As Boolean) As MembershipUser
            Return Users("WHERE PK_Utilizador = @k", SQL.Parameter("k", providerUserKey)).Cast(Of MembershipUser)().FirstOrDefault()
        End Function

        Public Overrides Function GetAllUsers(pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            totalRecords = SQL.Q(cs, "SELECT COUNT(*) FROM Utilizador").FirstCell(0)
            Return Users("ORDER BY Login LIMIT @n OFFSET @o", SQL.Parameter("n", pageSize), SQL.Parameter("o", pageIndex * pageSize))
        End Function

        ''' <summary>A new user can be deleted (Utilizador.PodeApagar).</summary>
        Public Overrides Function CreateUser(username As String, password As String, email As String, passwordQuestion As String, passwordAnswer As String, isApproved As Boolean, providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
            ' This stub ignores isApproved, providerUserKey, passwordQuestion and passwordAnswer,
            ' and Users always builds the user as approved. Under the membership provider
            ' contract, isApproved decides whether the new user may validate.
            status = If(GetUser(username, False) Is Nothing, MembershipCreateStatus.Success, MembershipCreateStatus.DuplicateUserName)
            If status <> MembershipCreateStatus.Success Then Return Nothing
            SQL.X(cs, "INSERT INTO Utilizador (Login, Password, Email, PodeApagar) VALUES (@login, @password, @email, 1)",
                  SQL.Parameter("login", username), SQL.Parameter("password", Hash(password)), SQL.Parameter("email", email))
            Return GetUser(username, False)
        End Function

        Public Overrides Sub UpdateUser(user As MembershipUser)
            SQL.X(cs, "UPDATE Utilizador SET Email = @email WHERE PK_Utilizador = @pk", SQL.Parameter("email", user.Email), SQL.Parameter("pk", user.ProviderUserKey))
        End Sub

        Public Overrides Function DeleteUser(username As String, deleteAllRelatedData As Boolean) As Boolean
            Return SQL.X(cs, "DELETE FROM Utilizador WHERE Login = @login", SQL.Parameter("login", username)) > 0
        End Function

        ' Members nothing calls.
        Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean = False
        Public Overrides ReadOnly Property EnablePasswordReset As Boolean = False
        Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean = False
        Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer = 0
        Public Overrides ReadOnly Property PasswordAttemptWindow As Integer = 0
        Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean = False
        Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat = MembershipPasswordFormat.Hashed
        Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer = 0
        Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer = 0
        Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String = ""
        Public Overrides Function ChangePasswordQuestionAndAnswer(username As String, password As String, newPasswordQuestion As String, newPasswordAnswer As String) As Boolean
            Throw New NotSupportedException() : End Function
        Public Overrides Function GetPassword(username As String, answer As String) As String
            Throw New NotSupportedException() : End Function
        Public Overrides Function ChangePassword(username As String, oldPassword As String, newPassword As String) As Boolean
            Throw New NotSupportedException() : End Function
        Public Overrides Function ResetPassword(username As String, answer As String) As String
            Throw New NotSupportedException() : End Function
        Public Overrides Function UnlockUser(userName As String) As Boolean
            Throw New NotSupportedException() : End Function
        Public Overrides Function GetUserNameByEmail(email As String) As String
            Throw New NotSupportedException() : End Function
        Public Overrides Function GetNumberOfUsersOnline() As Integer
            Throw New NotSupportedException() : End Function
        Public Overrides Function FindUsersByName(usernameToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException() : End Function
        Public Overrides Function FindUsersByEmail(emailToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException() : End Function

    End Class

End Namespace
