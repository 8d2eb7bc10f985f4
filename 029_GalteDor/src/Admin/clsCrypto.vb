Imports Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.Security.Cryptography

Namespace Admin
''' <summary>
''' Triple DES wrapper keyed by the MD5 hash of the constructor's password taken as ASCII bytes; the
''' 16-byte hash is a key size TripleDES accepts, and every method re-keys des before using it.
''' </summary>
Public Class clsCrypto
    Private myKey As String
    Private des As New TripleDESCryptoServiceProvider
    Private hashmd5 As New MD5CryptoServiceProvider
    Private FileDes As New TripleDESCryptoServiceProvider

    Public Sub New(ByVal vPassWord As String)
        myKey = vPassWord
    End Sub
    ''' <summary>
    ''' vKryptaa picks the direction: True returns Base64 ciphertext of the UTF-8 text, False turns
    ''' such Base64 back into text.
    ''' </summary>
    Public Function TeeKryptaus(ByVal vTeksti As String, ByVal vKryptaa As Boolean) As String
        If vKryptaa Then
            Return Kryptaa(vTeksti)
        Else
            Return AvaaKryptaus(vTeksti)
        End If
    End Function

    Private Function AvaaKryptaus(ByVal vTeksti As String) As String
        des.Key = hashmd5.ComputeHash(Encoding.ASCII.GetBytes(myKey))
        ' ECB uses no IV, so anything Kryptaa produced under the same password decrypts here.
        des.Mode = CipherMode.ECB
        Dim desdencrypt As ICryptoTransform = des.CreateDecryptor()
        ' Input that isn't valid Base64 throws here, and nothing in this method catches it.
        Dim buff() As Byte = Convert.FromBase64String(vTeksti)
        Return Encoding.UTF8.GetString(desdencrypt.TransformFinalBlock(buff, 0, buff.Length))
    End Function
    Private Function Kryptaa(ByVal vTeksti As String) As String
        des.Key = hashmd5.ComputeHash(Encoding.ASCII.GetBytes(myKey))
        des.Mode = CipherMode.ECB
        Dim desdencrypt As ICryptoTransform = des.CreateEncryptor()
        Dim lAscii As New ASCIIEncoding
        Dim buff() As Byte = Encoding.UTF8.GetBytes(vTeksti)
        ' Padding rounds the data up to whole 8-byte blocks before Base64; for example a 5-byte
        ' text becomes 8 bytes and 12 characters, while an 8-byte text becomes 16 bytes and 24
        ' characters.
        Return Convert.ToBase64String(desdencrypt.TransformFinalBlock(buff, 0, buff.Length))
    End Function

    ''' <summary>
    ''' Each input line is encrypted on its own and written as one Base64 line ending in a carriage
    ''' return, so DeCryptFile can undo it line by line; output is appended to any existing
    ''' destination file.
    ''' </summary>
    Public Function CryptFile(ByVal vFile As String, ByVal vDestFile As String) As Boolean
        Dim desdencrypt As ICryptoTransform
        Dim buff As Byte()
        Dim Line As String
        Dim FileNum As Integer
        Dim DestFileNum As Integer
        Dim ex As Exception
        des.Key = hashmd5.ComputeHash(Encoding.ASCII.GetBytes(myKey))
        des.Mode = CipherMode.ECB
        desdencrypt = des.CreateEncryptor()
        Dim lAscii As New ASCIIEncoding
        CryptFile = True
        Try
            FileNum = FreeFile()
            FileOpen(FileNum, vFile, OpenMode.Input, OpenAccess.Read)
            DestFileNum = FreeFile()
            FileOpen(DestFileNum, vDestFile, OpenMode.Append, OpenAccess.Write)
            Do Until EOF(FileNum)
                Line = LineInput(FileNum)
                ' Lines are encoded as UTF-16 here, unlike the UTF-8 used by TeeKryptaus, so
                ' output from the two paths can't be swapped.
                buff = UnicodeEncoding.Unicode.GetBytes(Line)
                Line = Convert.ToBase64String(desdencrypt.TransformFinalBlock(buff, 0, buff.Length))
                Line = Line & vbCr
                Print(DestFileNum, Line)
            Loop
        Catch ex
            ' Any failure, including a missing source, stops the loop and returns False; lines
            ' already written stay in the destination.
            CryptFile = False
        End Try
        FileClose(FileNum)
        FileClose(DestFileNum)
    End Function

    Public Function DeCryptFile(ByVal vFile As String, ByVal vDestFile As String) As Boolean
        Dim desdencrypt As ICryptoTransform
        Dim buff As Byte()
        Dim Line As String
        Dim FileNum As Integer
        Dim DestFileNum As Integer
        Dim ex As Exception
        des.Key = hashmd5.ComputeHash(Encoding.ASCII.GetBytes(myKey))
        des.Mode = CipherMode.ECB
        desdencrypt = des.CreateDecryptor()
        Dim lAscii As New ASCIIEncoding
        DeCryptFile = True
        Try
            FileNum = FreeFile()
            FileOpen(FileNum, vFile, OpenMode.Input, OpenAccess.Read)
            DestFileNum = FreeFile()
            FileOpen(DestFileNum, vDestFile, OpenMode.Append, OpenAccess.Write)
            Do Until EOF(FileNum)
                Line = LineInput(FileNum)
                buff = Convert.FromBase64String(Line)
                ' Decoding must use the same UTF-16 encoding that CryptFile used.
                Line = UnicodeEncoding.Unicode.GetString(desdencrypt.TransformFinalBlock(buff, 0, buff.Length))
                Line = Line & vbCr
                Print(DestFileNum, Line)
            Loop
        Catch ex
            DeCryptFile = False
        End Try
        FileClose(FileNum)
        FileClose(DestFileNum)
    End Function

    Private Function ConvertStringToByteArray(ByVal s As String) As Byte()
        Dim enc As UnicodeEncoding = New UnicodeEncoding
        Return enc.GetBytes(s)
    End Function
End Class
End Namespace
