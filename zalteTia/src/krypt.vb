Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Friend Module Krypt

    ''' <summary>
    ''' The key and IV are fixed for the whole module, so Encrypt and Decrypt must use these same
    ''' bytes for a round trip to work.
    ''' </summary>
    Dim enc As New System.Text.UTF8Encoding()
    Dim gVektorBytes As Byte() = enc.GetBytes("PLACEHOLDER_IV16")
    Dim gKeyBytes As Byte() = enc.GetBytes("PLACEHOLDER_KEY_32_BYTES_XXXXXXX")


    ''' <summary>
    ''' Encodes the text as UTF-8, encrypts it with Rijndael under the module key and IV, and
    ''' returns the ciphertext as Base64 so it can be stored as a string.
    ''' </summary>
    Public Function Encrypt(ByVal InputData As String) As String
        Dim rijndael As Rijndael = Rijndael.Create()
        Dim encrypt_stream As New MemoryStream
        Dim encrypt_crypto_stream As New CryptoStream(encrypt_stream, _
                rijndael.CreateEncryptor(gKeyBytes, gVektorBytes), _
                CryptoStreamMode.Write)
        Try
            Dim data As Byte() = Encoding.UTF8.GetBytes(InputData)
            encrypt_crypto_stream.Write(data, 0, data.Length)
            ' FlushFinalBlock writes the padded last block; reading the MemoryStream before this
            ' call would give truncated ciphertext.
            encrypt_crypto_stream.FlushFinalBlock()
            Return Convert.ToBase64String(encrypt_stream.ToArray())
        Catch ex As Exception
            ' Any failure is replaced by a plain Exception, so callers lose the original type and
            ' message.
            Throw New Exception()
        Finally
            encrypt_stream.Close()
            encrypt_crypto_stream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reverses Encrypt by Base64-decoding, decrypting with the same key and IV, and reading the
    ''' result as UTF-8; input that Encrypt did not produce fails in FromBase64String or during
    ''' padding removal and surfaces as a plain Exception.
    ''' </summary>
    Public Function Decrypt(ByVal InputData As String) As String
        Dim rijndael As Rijndael = Rijndael.Create()
        Dim decrypt_stream As MemoryStream = Nothing
        Dim decrypt_crypto_stream As CryptoStream = Nothing
        Dim str_read_decrypt_stream As StreamReader = Nothing
        ' Remains Nothing unless ReadToEnd completes.
        Decrypt = Nothing
        Try
            decrypt_stream = New MemoryStream(Convert.FromBase64String(InputData))
            decrypt_crypto_stream = New CryptoStream(decrypt_stream, _
                    rijndael.CreateDecryptor(gKeyBytes, gVektorBytes), _
                    CryptoStreamMode.Read)
            str_read_decrypt_stream = New StreamReader(decrypt_crypto_stream, Encoding.UTF8)
            Decrypt = str_read_decrypt_stream.ReadToEnd()
        Catch ex As Exception
            Throw New Exception()
        Finally
            If decrypt_stream IsNot Nothing Then decrypt_stream.Close()
            If decrypt_crypto_stream IsNot Nothing Then decrypt_crypto_stream.Close()
            If str_read_decrypt_stream IsNot Nothing Then str_read_decrypt_stream.Close()
        End Try
    End Function
End Module
