' Stand-in for the maker's support server that GalmelioLoginManager calls: an HTTP listener that
' accepts the staff logins it is given. api/<key> takes the credentials sealed under the key of its
' URL and answers the login sealed under the same key; api/ValidateCode/ takes a code it issued and
' answers its RSA (SHA-256) signature and the login it was issued to. Anything else gets a 401.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.Script.Serialization
Imports MilaLia.Core.Auth

Public Class SupportServer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener()
    Private ReadOnly logins As Dictionary(Of String, String)
    Private ReadOnly codes As New Dictionary(Of String, String)
    Private ReadOnly rsa As New RSACryptoServiceProvider(2048)
    Private ReadOnly json As New JavaScriptSerializer()

    ''' <summary>Answers at url (e.g. http://127.0.0.1:18480/) for the staff logins given (login, password).</summary>
    Public Sub New(url As String, logins As Dictionary(Of String, String))
        Me.logins = logins
        listener.Prefixes.Add(url)
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public ReadOnly Property PublicKeyXml As String
        Get
            Return rsa.ToXmlString(False)
        End Get
    End Property

    ''' <summary>A new code for a staff login, for api/ValidateCode/.</summary>
    Public Function IssueCode(login As String) As String
        Dim code = Guid.NewGuid().ToString("N")
        SyncLock codes
            codes(code) = login
        End SyncLock
        Return code
    End Function

    Private Sub Answer(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim reply As String = Nothing
        Try
            Dim body = New IO.StreamReader(ctx.Request.InputStream).ReadToEnd()
            Dim key = ctx.Request.Url.AbsolutePath.Substring("/api/".Length).TrimEnd("/"c)
            reply = If(key = "ValidateCode", ValidateCode(body), ValidateLogin(key, body))
        Catch ex As Exception
        End Try
        ctx.Response.StatusCode = If(reply Is Nothing, 401, 200)
        Dim bytes = Encoding.UTF8.GetBytes(If(reply, ""))
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Function ValidateLogin(key As String, body As String) As String
        Dim token = GalmelioToken.Decrypt(json.Deserialize(Of String)(body), key)
        Dim pass As String = Nothing
        If Not logins.TryGetValue(token.Login, pass) OrElse pass <> token.Password Then Return Nothing
        Return """" & GalmelioToken.Encrypt(token.Login, "", token.App, key) & """"
    End Function

    Private Function ValidateCode(body As String) As String
        Dim code = CStr(json.Deserialize(Of Dictionary(Of String, Object))(body)("token"))
        Dim login As String = Nothing
        SyncLock codes
            If Not codes.TryGetValue(code, login) Then Return Nothing
        End SyncLock
        Dim signature = rsa.SignData(New UnicodeEncoding().GetBytes(code), "SHA256")
        Return json.Serialize(New Dictionary(Of String, String) From {{"signature", Convert.ToBase64String(signature)}, {"user", login}})
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

End Class
