Imports System.Security.Cryptography
Imports System.Text


Namespace Utilities.Legacy
    Friend Class Crypto
        Public Sub New(ByVal vPassWord As String)
            myKey = vPassWord
        End Sub
        Private myKey As String
        ''' <summary>
        ''' Encrypts vString with TripleDES under a key derived from vCryptKey and returns Base64
        ''' text. If encryption fails, it returns an empty string instead of throwing.
        ''' </summary>
        Friend Overloads Shared Function CryptString(ByVal vString As String, ByVal vCryptKey As String) As String
            CryptString = Kryptaa(vString, vCryptKey)
        End Function

        ''' <summary>
        ''' Reverses CryptString, so the same vCryptKey must be supplied. Any failure, such as bad
        ''' Base64, a wrong key or bad padding, propagates to the caller.
        ''' </summary>
        Friend Overloads Shared Function DeCryptString(ByVal vString As String, ByVal vCryptKey As String) As String
            DeCryptString = AvaaKryptaus(vString, vCryptKey)
        End Function

        Private Overloads Shared Function AvaaKryptaus(ByVal vTeksti As String, ByVal vKey As String) As String
            Dim objDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim objHashMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim vByte() As Byte
            Dim objDESDecrypter As System.Security.Cryptography.ICryptoTransform

            Try
                ' The key is the 16-byte MD5 hash of the ASCII key text, so a key string of any
                ' length maps to a valid two-key TripleDES key.
                objDES.Key = objHashMD5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(vKey))
                ' ECB uses no IV, so the output depends only on text and key. Kryptaa sets the
                ' same mode, which round trips require.
                objDES.Mode = System.Security.Cryptography.CipherMode.ECB
                objDESDecrypter = objDES.CreateDecryptor
                vByte = System.Convert.FromBase64String(vTeksti)
                ' The decrypted bytes are read as ASCII, matching how Kryptaa encoded the plain
                ' text.
                AvaaKryptaus = System.Text.ASCIIEncoding.ASCII.GetString(objDESDecrypter.TransformFinalBlock(vByte, 0, vByte.Length))
            Catch e As Exception
                ' A bare Throw keeps the original stack trace, so decryption errors reach the
                ' caller unchanged.
                Throw
            End Try
        End Function
        Private Overloads Shared Function Kryptaa(ByVal vTeksti As String, ByVal vKey As String) As String
            Dim objDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim objHashMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim vByte() As Byte
            Dim objDESEncrypter As System.Security.Cryptography.ICryptoTransform
            Dim objUTF As New System.Text.ASCIIEncoding

            Try
                objDES.Key = objHashMD5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(vKey))
                objDES.Mode = System.Security.Cryptography.CipherMode.ECB
                objDESEncrypter = objDES.CreateEncryptor
                ' ASCII encoding turns each non-ASCII character into '?', so such characters do
                ' not survive a round trip.
                vByte = System.Text.ASCIIEncoding.ASCII.GetBytes(vTeksti)
                Kryptaa = System.Convert.ToBase64String(objDESEncrypter.TransformFinalBlock(vByte, 0, vByte.Length))
            Catch e As Exception
                ' Any exception is swallowed here and reported as an empty string rather than
                ' thrown.
                Kryptaa = ""
            End Try
        End Function
    End Class
End Namespace
