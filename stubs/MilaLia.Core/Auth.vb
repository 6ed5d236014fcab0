' Stand-in for the core library's Auth helpers used by the support staff login: a token that carries
' a login, password and application, sealed with AES under a key the two sides share, and the check
' of an RSA signature.
Imports System.Security.Cryptography
Imports System.Text
Imports MilaLia.Core.Shared

Namespace MilaLia.Core.Auth

    Public Class GalmelioToken

        Public Property Login As String
        Public Property Password As String
        Public Property App As AppItem

        Public Shared Function Encrypt(user As String, pass As String, app As AppItem, key As String) As String
            Dim plain = String.Join(vbLf, {user, pass, CInt(app).ToString()}.Select(Function(x) Convert.ToBase64String(Encoding.UTF8.GetBytes(If(x, "")))))
            Using aes = NewAes(key), enc = aes.CreateEncryptor()
                Dim data = Encoding.UTF8.GetBytes(plain)
                Dim sealed = enc.TransformFinalBlock(data, 0, data.Length)
                Return Convert.ToBase64String(aes.IV.Concat(sealed).ToArray())
            End Using
        End Function

        ''' <summary>The token's contents; a token sealed under another key throws.</summary>
        Public Shared Function Decrypt(token As String, key As String) As GalmelioToken
            Dim raw = Convert.FromBase64String(token)
            Using aes = NewAes(key)
                aes.IV = raw.Take(16).ToArray()
                Using dec = aes.CreateDecryptor()
                    Dim plain = Encoding.UTF8.GetString(dec.TransformFinalBlock(raw, 16, raw.Length - 16))
                    Dim f = plain.Split(ChrW(10)).Select(Function(x) Encoding.UTF8.GetString(Convert.FromBase64String(x))).ToArray()
                    Return New GalmelioToken() With {.Login = f(0), .Password = f(1), .App = CType(CInt(f(2)), AppItem)}
                End Using
            End Using
        End Function

        Private Shared Function NewAes(key As String) As Aes
            Dim aes = Security.Cryptography.Aes.Create()
            Using sha = SHA256.Create()
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
            End Using
            Return aes
        End Function

    End Class

    Public Class HashAndSign

        ''' <summary>True when signature is the RSA (SHA-256) signature of data under the public key given as XML.</summary>
        Public Shared Function VerifySignedHash(data As Byte(), signature As Byte(), publicKeyXml As String) As Boolean
            Using rsa As New RSACryptoServiceProvider()
                rsa.FromXmlString(publicKeyXml)
                Return rsa.VerifyData(data, CryptoConfig.MapNameToOID("SHA256"), signature)
            End Using
        End Function

    End Class

End Namespace
