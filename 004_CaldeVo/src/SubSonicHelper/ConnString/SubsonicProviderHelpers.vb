Imports System.Configuration
Imports System.Security.Cryptography

Namespace SubSonicHelper.ConnString
  ''' <summary>
  ''' Helpers utilizados nos métodos dos ficheiros _SS so SubSonic DAL
  ''' </summary>
  Public Module SubsonicProviderHelpers

    Public Function BuildConnectionUtilizadores() As String
      Dim connectionString As String = ConfigurationManager.ConnectionStrings("ConexaoUtilizadores")?.ConnectionString
      If String.IsNullOrWhiteSpace(connectionString) Then connectionString = ConfigurationManager.AppSettings("ConexaoUtilizadores")

      '--------------------------------------------------------------------------------------------
      '-- Utilizando AES para encriptar como tal temos que utilizar um desencriptor por AES
      '-- para fazer o desencriptar de um texto encriptado. (desencriptar(conteudo_encriptado, key_utilizado_para_encriptar)
      '--------------------------------------------------------------------------------------------

      Return Replace(connectionString, "cnninovaraz",
                     New i9.Services.Encryption.AESEncryption("<AES_KEY>", CipherMode.CBC, 256, 128, PaddingMode.PKCS7).Decrypt(""))
    End Function

  End Module
End Namespace
