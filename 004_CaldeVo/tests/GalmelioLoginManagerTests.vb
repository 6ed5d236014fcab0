Imports System.Security.Cryptography

Public Class GalmelioLoginManagerTests
    Implements IDisposable

    ' The support server stand-in at the test settings' SupportServerUrl; rui@escola.pt is known to it but is no staff login.
    Private ReadOnly servidor As New SupportServer("http://127.0.0.1:18480/", New Dictionary(Of String, String) From {{"ana@staff.example", "chave"}, {"rui@escola.pt", "chave"}})

    <Fact>
    Public Sub StaffLoginIsAcceptedByTheSupportServerOthersAreRefused()
        ' A staff login with its key: Valid and UserGalmelio are True, and UserName is the login.
        Dim ok = GalmelioLoginManager.Validate("ana@staff.example", "chave", AppItem.CIBE)
        Assert.Equal("True True ana@staff.example", ok.Valid & " " & ok.UserGalmelio & " " & ok.UserName)
        Assert.False(GalmelioLoginManager.Validate("ana@staff.example", "errada", AppItem.CIBE).Valid)
        ' This login has the right key on the server but is still refused, so passing the server's
        ' check alone is not enough.
        Assert.False(GalmelioLoginManager.Validate("rui@escola.pt", "chave", AppItem.CIBE).Valid)
    End Sub

    <Fact>
    Public Sub CodeLoginIsAcceptedOnlyWithTheSupportServersKey()
        Dim code = servidor.IssueCode("ana@staff.example")
        ' The argument is the code, a colon, then the server's public key as XML.
        Dim ok = GalmelioLoginManager.ValidateWithCode(code & ":" & servidor.PublicKeyXml, AppItem.CIBE)
        Assert.Equal("True True ana@staff.example", ok.Valid & " " & ok.UserGalmelio & " " & ok.UserName)
        ' The same code with the public key of a newly generated 1024-bit RSA pair must fail.
        Using outra As New RSACryptoServiceProvider(1024)
            Assert.False(GalmelioLoginManager.ValidateWithCode(code & ":" & outra.ToXmlString(False), AppItem.CIBE).Valid)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        servidor.Dispose()
    End Sub

End Class
