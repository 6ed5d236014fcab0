' Stand-in for the outside encryption helper's AES class. It decrypts NOTHING: the only caller
' passes a redacted key and ciphertext, and no secret may be recovered here, so Decrypt hands its
' input back unchanged.
Imports System.Security.Cryptography

Namespace i9.Services.Encryption

    Public Class AESEncryption

        Public Sub New(key As String, mode As CipherMode, keySize As Integer, blockSize As Integer, padding As PaddingMode)
        End Sub

        ''' <summary>Returns cipher unchanged (no decryption takes place).</summary>
        Public Function Decrypt(cipher As String) As String
            Return cipher
        End Function

    End Class

End Namespace
