Imports RestSharp
Imports MilaLia.Core.Shared
Imports MilaLia.Core
Imports System.Security.Cryptography
Imports System.Text
Imports ServiceStack.Text
Imports MilaLia.Core.Auth
Imports System.Web

Public Class GalmelioLoginManager
    Public Class ValidationStatus
        Public Property Valid As Boolean
        Public Property UserName As String
        Public Property UserGalmelio As Boolean
    End Class

    Private Class Signature
        Public Property token As String
        Public Property app As Integer
    End Class
    Private Class SignedInfo
        Public Property signature As String
        Public Property user As String
    End Class

    Public Shared Function Validate(user As String, pass As String, app As AppItem) As ValidationStatus
        If (user.Trim().ToUpper() <> "GALMELIO") AndAlso Not user.ToLower().Trim().EndsWith("@staff.example") Then
            Return New ValidationStatus() With {.Valid = False, .UserGalmelio = False}
        End If
        Dim key As String = System.Guid.NewGuid().ToString()
        Dim msg As String = GalmelioToken.Encrypt(user, pass, app, key)
        Dim RestClient As New RestClient(If(System.Configuration.ConfigurationManager.AppSettings("SupportServerUrl"), "https://support.example/"))
        Dim request = New RestRequest("api/" + key, Method.POST)
        request.AddHeader("Cliente", GetBaseURL())
        request.AddJsonBody(msg)
        Dim response = RestClient.Execute(request)
        Try
            Dim inovToken = GalmelioToken.Decrypt(response.Content.Replace("""", ""), key)
            If inovToken IsNot Nothing AndAlso Not String.IsNullOrEmpty(inovToken.Login) Then
                Return New ValidationStatus() With {.Valid = True, .UserName = inovToken.Login, .UserGalmelio = True}
            End If
        Catch ex As Exception
        End Try
        Return New ValidationStatus() With {.Valid = False, .UserName = "", .UserGalmelio = False}
    End Function

    Public Shared Function ValidateWithCode(login As String, app As AppItem) As ValidationStatus
        Try
            Dim spl = login.Split(":"c)
            Dim pubkey = spl(1)
            Dim token = spl(0)
            Dim sig As New Signature
            sig.token = token
            sig.app = CInt(app)
            Dim RestClient As New RestClient(If(System.Configuration.ConfigurationManager.AppSettings("SupportServerUrl"), "https://support.example/"))
            Dim request = New RestRequest("api/ValidateCode/", Method.POST)
            request.AddJsonBody(sig)
            Dim response = RestClient.Execute(request)

            Dim value = response.Content
            Dim signed = value.FromJson(Of SignedInfo)()
            Dim signature = Convert.FromBase64String(signed.signature)

            If HashAndSign.VerifySignedHash(New UnicodeEncoding().GetBytes(token), signature, pubkey) Then
                Return New ValidationStatus() With {.Valid = True, .UserName = signed.user, .UserGalmelio = True}
            End If
            Return New ValidationStatus() With {.Valid = False, .UserName = "", .UserGalmelio = False}
        Catch ex As Exception
            Return New ValidationStatus() With {.Valid = False, .UserName = "", .UserGalmelio = False}
        End Try
    End Function

    Public Shared Function GetBaseURL() As String
        If HttpContext.Current Is Nothing Then Return ""
        Dim url As String = HttpContext.Current.Request.Url.OriginalString.ToLower()
        Dim BaseUrl As String = url
        If url.Contains("route") Then
            BaseUrl = Split(url, "route")(0)
        ElseIf url.Contains("inicial.wgx") Then
            BaseUrl = Split(url, "inicial.wgx")(0)
        ElseIf url.Contains("api") Then
            BaseUrl = Split(url, "api")(0)
        End If
        Return BaseUrl
    End Function

End Class
