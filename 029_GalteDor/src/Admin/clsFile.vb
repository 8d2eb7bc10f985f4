Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports Microsoft.Win32

Namespace Admin
Public Class clsFile

    Private xxx As FILETYPE

    Public Structure FILETYPE
        <VBFixedArray(1024)> Public Chapter() As String
    End Structure

    ''' <summary>
    ''' Streams a file from disk as a download through voSender's Response, reached by late binding
    ''' so any object with a matching Response works; returns False if sending throws.
    ''' </summary>
    Public Shared Function LataaTiedostoKayttajalle(ByVal voSender As Object, ByVal vTiedosto As String) As Boolean
        Dim O As New FileInfo(vTiedosto)
        Dim Err As Boolean

        Try
            voSender.Response.Clear()
            'Set the contenttype and check that we find a match from the registry, if not we'll add our own
            Try
                ' The MIME type comes from the Content Type value under the extension's key in
                ' HKEY_CLASSES_ROOT; a missing key leaves RegKey Nothing, the call throws, and the
                ' fallback to text/html also sets Err.
                Dim RegKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(O.Extension)
                voSender.Response.ContentType = RegKey.GetValue("Content Type")
            Catch e As Exception
                voSender.Response.ContentType = "text/html"
                Err = True
            End Try
            voSender.Response.AddHeader("Content-Disposition", "attachment; filename=" & O.Name)
            ' FileInfo.Length throws for a missing file, so the outer catch clears whatever
            ' headers were already set.
            voSender.Response.AddHeader("Content-Length", O.Length.ToString())
            voSender.Response.WriteFile(O.FullName)

            LataaTiedostoKayttajalle = True
        Catch ex As Exception
            voSender.Response.ClearContent()
            voSender.Response.ClearHeaders()
            LataaTiedostoKayttajalle = False
        Finally
            ' And binds tighter than Or, so the response is flushed and closed after a successful
            ' send with a non-HTML type, or whenever the registry lookup failed.
            If LataaTiedostoKayttajalle And UCase(voSender.Response.ContentType) <> "TEXT/HTML" Or Err Then
                voSender.Response.Flush()
                voSender.Response.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Output layout: two 512-character header records, then vTunnisteTieto padded to 1024
    ''' characters unless it is blank, then the source copied in 1024-character blocks.
    ''' </summary>
    Public Function CopyBackupFile(ByVal vLahdeNimi As String, ByVal vKohdeNimi As String, ByVal vTunnisteTieto As String) As Boolean
        Dim mLahdeNro, mKohdeNro As Integer
        Dim lData As String
        Dim lData2 As String
        Dim lData3 As String
        lData = New String(" ", 1024)
        lData2 = New String(" ", 512)
        lData3 = New String(" ", 1024)

        CopyBackupFile = True

        mLahdeNro = FreeFile()
        FileOpen(mLahdeNro, vLahdeNimi, OpenMode.Binary, OpenAccess.Read)
        ' Any existing destination is deleted first so the file holds only what is written below.
        File.Delete(vKohdeNimi)
        mKohdeNro = FreeFile()
        FileOpen(mKohdeNro, vKohdeNimi, OpenMode.Binary, OpenAccess.Write)
        Try

        lData2 = "1" + New String(" ", 511)
        FilePut(mKohdeNro, lData2)

        lData2 = "0" + New String(" ", 511)
        FilePut(mKohdeNro, lData2)

        If Len(Trim(vTunnisteTieto)) = 0 Then
            ' A blank identifier skips its record, so the data starts straight after the two
            ' headers.
            GoTo Loop2
        End If
        ' An identifier longer than 1024 characters gives a negative count and New String throws;
        ' the Finally block still closes both files.
        lData3 = (vTunnisteTieto + New String(" ", 1024 - Len(vTunnisteTieto)))
        FilePut(mKohdeNro, lData3)

Loop2:
        Do Until EOF(mLahdeNro)
            ' In binary mode FileGet reads as many characters as lData already holds, so the copy
            ' moves in 1024-character blocks.
            FileGet(mLahdeNro, lData)
            FilePut(mKohdeNro, lData)
        Loop
        Finally
            FileClose(mKohdeNro)
            FileClose(mLahdeNro)
        End Try
    End Function

    Public Function CopyRestoreFile(ByVal vLahdeNimi As String, ByVal vKohdeNimi As String, ByVal vSuojausTunniste As String, ByVal vTunnisteTieto1 As String, ByVal vTunnisteTieto2 As String, ByRef vKeskeytaSiirto As Boolean) As Boolean
        Dim mLahdeNro As Integer
        Dim mKohdeNro As Integer
        Dim lData As String
        Dim lData2 As String
        Dim lData3 As String
        Dim lTunIRes As Boolean
        Dim lTunniste As String
        lData = New String(" ", 1024)
        lData2 = New String(" ", 512)
        lData3 = New String(" ", 1024)

        CopyRestoreFile = True
        vKeskeytaSiirto = False

        CopyRestoreFile = True
        mLahdeNro = FreeFile()
        FileOpen(mLahdeNro, vLahdeNimi, OpenMode.Binary, OpenAccess.Read)
        File.Delete(vKohdeNimi)
        mKohdeNro = FreeFile()
        FileOpen(mKohdeNro, vKohdeNimi, OpenMode.Binary, OpenAccess.Write)
        Try

        ' This first 1024-character read covers both 512-character header records written by
        ' CopyBackupFile, which are dropped.
        FileGet(mLahdeNro, lData)

        FileGet(mLahdeNro, lData)
        ' The record counts as an identifier only if it starts with vSuojausTunniste; the rest,
        ' with blanks and nulls turned into spaces and then trimmed, must equal vTunnisteTieto1 or
        ' vTunnisteTieto2, or vKeskeytaSiirto becomes True, though the copy below still runs.
        If Left(lData, Len(vSuojausTunniste)) = vSuojausTunniste Then
            lTunIRes = True
            lTunniste = LueMerkitJonoksi(Right(lData, Len(lData) - Len(vSuojausTunniste)))
            If RTrim(vTunnisteTieto1) = LTrim(RTrim(lTunniste)) Then
                vKeskeytaSiirto = False
            ElseIf RTrim(vTunnisteTieto2) = LTrim(RTrim(lTunniste)) Then
                vKeskeytaSiirto = False
            Else
                vKeskeytaSiirto = True
            End If
        Else
            lTunIRes = False
        End If

        ' Without the prefix the block is ordinary data and is written out, so a backup made with
        ' a blank identifier still restores whole.
        If lTunIRes = False Then
            FilePut(mKohdeNro, lData)
        End If

        Do Until EOF(mLahdeNro)
            FileGet(mLahdeNro, lData)
            FilePut(mKohdeNro, lData)
        Loop
        Finally
            FileClose(mKohdeNro)
            FileClose(mLahdeNro)
        End Try
    End Function

    ''' <summary>
    ''' Copies the characters of vObject one at a time, turning whitespace and null characters into
    ''' spaces; the length stays the same, so callers can trim the result afterwards.
    ''' </summary>
    Public Function LueMerkitJonoksi(ByVal vObject As Object) As String
        Dim I As Long
        Dim C As Char
        LueMerkitJonoksi = ""
        For I = 0 To vObject.length - 1
            C = vObject.chars(I)
            If Len(Trim(C.ToString)) = 0 Or Asc(C) = 0 Or C.ToString = "" Then
                LueMerkitJonoksi = LueMerkitJonoksi + " "
            Else
                LueMerkitJonoksi = LueMerkitJonoksi & vObject.chars(I)
            End If
        Next
    End Function
End Class
End Namespace
