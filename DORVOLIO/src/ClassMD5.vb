Imports System.Security.Cryptography
Imports System.Text

Namespace Global.ClassMD5
    ''' <summary>
    ''' Encrypts the fields of License.bin: TripleDES keyed by the MD5 hash of the key, as Base64.
    ''' </summary>
    Public Class Crypto
        ''' <summary>
        ''' The same Key always yields the same 16-byte MD5 digest, used as a two-key TripleDES key,
        ''' so Encrypt and Decrypt rebuild matching ciphers; ECB uses no IV, so none has to be
        ''' stored with the text. The caller disposes the returned object.
        ''' </summary>
        Private Shared Function Algorithm(ByVal Key As String) As TripleDESCryptoServiceProvider
            Using Md5 As New MD5CryptoServiceProvider
                Return New TripleDESCryptoServiceProvider With {.Key = Md5.ComputeHash(Encoding.UTF8.GetBytes(Key)), .Mode = CipherMode.ECB, .Padding = PaddingMode.PKCS7}
            End Using
        End Function

        ''' <summary>
        ''' PKCS7 pads to whole 8-byte blocks, so a 5-byte text encrypts to 8 bytes, which is 12
        ''' Base64 characters.
        ''' </summary>
        Public Shared Function Encrypt(ByVal Text As String, ByVal Key As String) As String
            Dim Data = Encoding.UTF8.GetBytes(Text)
            Using Des = Algorithm(Key)
                Return Convert.ToBase64String(Des.CreateEncryptor.TransformFinalBlock(Data, 0, Data.Length))
            End Using
        End Function

        ''' <summary>
        ''' Reverses Encrypt; Text must be Base64 produced with the same Key.
        ''' </summary>
        Public Shared Function Decrypt(ByVal Text As String, ByVal Key As String) As String
            Dim Data = Convert.FromBase64String(Text)
            Using Des = Algorithm(Key)
                Return Encoding.UTF8.GetString(Des.CreateDecryptor.TransformFinalBlock(Data, 0, Data.Length))
            End Using
        End Function
    End Class
End Namespace
