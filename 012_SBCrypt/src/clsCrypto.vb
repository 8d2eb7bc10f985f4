Option Strict On
Option Explicit On 

Imports System
Imports System.Security.Cryptography

''' <summary>
''' Triple DES in ECB mode, keyed by the MD5 hash of the passphrase's ASCII bytes, with ciphertext
''' carried as Base64.
''' </summary>
Public Class clsCrypto

    Private myKey As String
    ''' <summary>
    ''' Both directions use this instance; each call sets Key and Mode again before creating its
    ''' transform.
    ''' </summary>
    Private des As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider
    Private hashmd5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

    Public Sub New(ByVal vPassWord As String)
        myKey = vPassWord
    End Sub

    ''' <summary>
    ''' True turns plain text into Base64; False expects Base64 made with the same passphrase.
    ''' </summary>
    Public Function TeeKryptaus(ByVal vTeksti As String, ByVal vKryptaa As Boolean) As String
        If vKryptaa = True Then
            Return (Kryptaa(vTeksti))
        Else
            Return (AvaaKryptaus(vTeksti))
        End If
    End Function
    Private Function AvaaKryptaus(ByVal vTeksti As String) As String
        Dim AvaaKey As ICryptoTransform
        Dim inputByteArray() As Byte

        ' MD5 yields 16 bytes, a key length TripleDES accepts.
        des.Key = hashmd5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(myKey))
        des.Mode = CipherMode.ECB

        AvaaKey = des.CreateDecryptor()
        ' Bad Base64 throws FormatException; a wrong passphrase can fail the padding check.
        inputByteArray = Convert.FromBase64String(vTeksti)

        AvaaKryptaus = System.Text.Encoding.ASCII.GetString(AvaaKey.TransformFinalBlock(inputByteArray, 0, inputByteArray.Length))
        AvaaKey.Dispose()

    End Function
    Private Function Kryptaa(ByVal vTeksti As String) As String
        Dim KryptoKey As ICryptoTransform
        Dim inputByteArray() As Byte

        Dim ASCIIEnc As Object

        des.Key = hashmd5.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(myKey))
        des.Mode = CipherMode.ECB

        KryptoKey = des.CreateEncryptor()

        ASCIIEnc = New System.Text.ASCIIEncoding
        ' Non-ASCII characters become '?', so they do not round-trip.
        inputByteArray = System.Text.Encoding.ASCII.GetBytes(vTeksti)

        ' Default PKCS7 padding gives whole 8-byte blocks, e.g. 5 bytes become 8, which is 12
        ' Base64 characters.
        Kryptaa = Convert.ToBase64String(KryptoKey.TransformFinalBlock(inputByteArray, 0, inputByteArray.Length))
        KryptoKey.Dispose()

    End Function

End Class
