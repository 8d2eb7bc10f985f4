' Wraps common file system work: reading and writing whole files, deleting and copying files,
' pruning old or superseded files, building directory chains, validating names, formatting byte
' counts and choosing a free file name. Shared methods either let exceptions propagate or return
' an SBFunctionResult whose own SBErr carries the failure next to the value. Instance methods
' record failures in the public SBErr field and return a Boolean or string. GetTaggedPath and
' GetPhysicalPathFromTaggedPath form a pair: one swaps known special-folder roots for "${Name}"
' tags built by CreatePathTag, the other swaps the tags back. The shared LisaaKansioJosTarvii
' falls back to LisaaPolunMukaan when the directory is not there.
Imports System.IO
Imports System.Web
Imports System.Security.Permissions
Namespace Common.Bus
Public Class SBFile

#Region "Members"


    Implements IDisposable


    ''' <summary>
    ''' Error holder shared by every instance method; FileDelete and FileCopy set its number and
    ''' text directly, the others go through SetError. Callers read it after a False or empty
    ''' result.
    ''' </summary>
    Public SBErr As New SBErr

#End Region

#Region "Dispose"


    ''' <summary>
    ''' Only drops the reference to the error holder; the class keeps no file handles or other
    ''' fields.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        SBErr = Nothing

    End Sub


#End Region

#Region "Public"

    ''' <summary>
    ''' Keeps only the file with the latest LastWriteTime among the matches and deletes every other
    ''' match. The first file becomes the candidate. A strictly newer file replaces the candidate
    ''' and the old candidate is deleted. A file that is older or has the same timestamp is deleted
    ''' at once, so on a tie the file seen first survives. An exception from GetFiles or Delete
    ''' propagates and stops the pass.
    ''' </summary>
    Public Shared Sub RemovFilesExceptNewes(ByVal vPath As String, ByVal vSearchPattern As String)

        Dim vDi As New DirectoryInfo(vPath)

        Dim vFiles As FileInfo() = vDi.GetFiles(vSearchPattern)

        Dim vAiempiTiedosto As FileInfo = Nothing

        Dim vFile As FileInfo

        For Each vFile In vFiles

            If (vAiempiTiedosto Is Nothing) Then
                vAiempiTiedosto = vFile
            ElseIf (vFile.LastWriteTime > vAiempiTiedosto.LastWriteTime) Then
                vAiempiTiedosto.Delete()
                vAiempiTiedosto = vFile
            Else
                vFile.Delete()
            End If
        Next
    End Sub


    ''' <summary>
    ''' Accepts either a file path or a directory path and always returns an array of file paths in
    ''' ReturnValue. An existing file is checked first, so a path that names a file never gets
    ''' listed as a directory.
    ''' </summary>
    Public Shared Function GetFileList(ByVal vPathOrFileName As String) As SBFunctionResult(Of String())

        Dim vro As New SBFunctionResult(Of String())

        Try

            'If file ID given return filename
            If FileExists(vPathOrFileName) Then

                ' Single-element array, so callers can loop the same way in the file case and the
                ' directory case.
                vro.ReturnValue = New String(0) {}

                vro.ReturnValue(0) = vPathOrFileName

                Return vro
            End If

            'else check if directory and return all files
            If Directory.Exists(vPathOrFileName) Then

                ' Directory.GetFiles without a search option lists only the top level, not
                ' subfolders.
                vro.ReturnValue = Directory.GetFiles(vPathOrFileName)

            Else
                ' The path is neither a file nor a directory, so ReturnValue stays unset and only
                ' the error is filled.
                vro.SBErr.SetError(SBErr.TalnotecErrors.enuFileNotExist, My.Resources.UIString.String9)
            End If

        Catch ex As Exception
            vro.SBErr.SetError(ex)
        End Try


        Return vro
    End Function

    ''' <summary>
    ''' Compares the last three characters of the name with the extension, ignoring case. For
    ''' example, "Report.XML" with "xml" gives Mid(..., 8, 3) = "XML", which matches. An extension
    ''' passed with a dot or with a length other than three never matches, and names shorter than
    ''' three characters are always False.
    ''' </summary>
    Public Shared Function IsValidFileExtension(ByVal vFileName As String, ByVal vValidExtension As String) As Boolean


        If Len(vFileName) >= 3 Then
            If Mid(UCase(vFileName), Len(vFileName) - 2, 3) = UCase(vValidExtension) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Loads the whole file into memory with one Read call sized from the stream length. On any
    ''' exception ReturnValue is set to Nothing and the error is stored in the result.
    ''' </summary>
    Public Shared Function WriteFileToByteArray(ByVal vFileName As String) As SBFunctionResult(Of Byte())

        Dim vRo As New SBFunctionResult(Of Byte())

        Dim vFS As System.IO.FileStream = Nothing
        Try

            ' Open file for reading.
            vFS = System.IO.File.OpenRead(vFileName)

            ' Read chunks of data into the byte().
            Dim vFfSize As Integer = CInt(vFS.Length)
            ' For an empty file the bounds become 0 To -1, which gives an empty array, not an
            ' error.
            Dim vByteAry(0 To vFfSize - 1) As Byte

            vFS.Read(vByteAry, 0, vFfSize)

            vRo.ReturnValue = vByteAry

            ' Setting vFS to Nothing after the explicit close keeps the Finally block from
            ' disposing it again. That block only acts when an exception left the stream open.
            vFS.Close()
            vFS.Dispose()
            vFS = Nothing
        Catch ex As Exception
            vRo.ReturnValue = Nothing
            vRo.SBErr.SetError(ex)
        Finally
            If vFS IsNot Nothing Then vFS.Dispose()
        End Try

        Return vRo
    End Function

    ''' <summary>
    ''' Turns an absolute path into a portable form by replacing each special-folder root with its
    ''' tag. For example, "C:\Users\x\AppData\Roaming\App\cfg.xml" becomes
    ''' "${ApplicationData}\app\cfg.xml". The whole input is lower-cased first, so matching ignores
    ''' case and the returned text is lower case apart from the tags. The replacements run in the
    ''' listed order, and each one works on the result of the one before.
    ''' </summary>
    Public Shared Function GetTaggedPath(ByVal vPath As String, ByVal vApplicationType As SBConst.SBApplicationType) As String

        Dim vTaggedPath As String

        ' Both the path and the folder root are lower-cased so the Replace call matches whatever
        ' the casing; the tag itself keeps the enum name's casing.
        vTaggedPath = LCase(vPath).Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)), CreatePathTag(Environment.SpecialFolder.ApplicationData.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)), CreatePathTag(Environment.SpecialFolder.CommonApplicationData.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)), CreatePathTag(Environment.SpecialFolder.CommonProgramFiles.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Cookies)), CreatePathTag(Environment.SpecialFolder.Cookies.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)), CreatePathTag(Environment.SpecialFolder.DesktopDirectory.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Favorites)), CreatePathTag(Environment.SpecialFolder.Favorites.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.History)), CreatePathTag(Environment.SpecialFolder.History.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)), CreatePathTag(Environment.SpecialFolder.InternetCache.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)), CreatePathTag(Environment.SpecialFolder.LocalApplicationData.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)), CreatePathTag(Environment.SpecialFolder.MyMusic.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)), CreatePathTag(Environment.SpecialFolder.MyPictures.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Personal)), CreatePathTag(Environment.SpecialFolder.Personal.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)), CreatePathTag(Environment.SpecialFolder.ProgramFiles.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Programs)), CreatePathTag(Environment.SpecialFolder.Programs.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Recent)), CreatePathTag(Environment.SpecialFolder.Recent.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.SendTo)), CreatePathTag(Environment.SpecialFolder.SendTo.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Startup)), CreatePathTag(Environment.SpecialFolder.Startup.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.System)), CreatePathTag(Environment.SpecialFolder.System.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Templates)), CreatePathTag(Environment.SpecialFolder.Templates.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)), CreatePathTag(Environment.SpecialFolder.StartMenu.ToString))

        vTaggedPath = vTaggedPath.Replace(LCase(Environment.GetFolderPath(Environment.SpecialFolder.Personal)), CreatePathTag(Environment.SpecialFolder.Personal.ToString))

        ' The application-root tag depends on the host. The web branch reads HttpContext.Current,
        ' so it needs an active request. The Windows branch uses the Forms startup path, and any
        ' other application type leaves the path as it is.
        Select Case vApplicationType
            Case SBConst.SBApplicationType.enuSBApplicationTypeWeb
                vTaggedPath = vTaggedPath.Replace(LCase(HttpContext.Current.Request.PhysicalApplicationPath), CreatePathTag("WebApplicationPhysicalPath"))
            Case SBConst.SBApplicationType.enuSBApplicationTypeWindows
                vTaggedPath = vTaggedPath.Replace(LCase(System.Windows.Forms.Application.StartupPath), CreatePathTag("ApplicationStartupPath"))
        End Select

        Return vTaggedPath
    End Function

    ''' <summary>
    ''' Reverses GetTaggedPath. Each tag is lower-cased before it is searched in the lower-cased
    ''' input, so "${ApplicationData}" and "${applicationdata}" both resolve. The folder paths put
    ''' back keep their real casing, but the rest of the path comes back in lower case.
    ''' </summary>
    Public Shared Function GetPhysicalPathFromTaggedPath(vTaggedPath As String, ByVal vApplicationType As SBConst.SBApplicationType) As String
        Dim vPhysicalPath As String

        vPhysicalPath = LCase(vTaggedPath).Replace(LCase(CreatePathTag(Environment.SpecialFolder.ApplicationData.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.CommonApplicationData.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.CommonProgramFiles.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Cookies.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Cookies))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.DesktopDirectory.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Favorites.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Favorites))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.History.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.History))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.InternetCache.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.LocalApplicationData.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.MyMusic.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.MyPictures.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Personal.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.ProgramFiles.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Programs.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Programs))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Recent.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Recent))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.SendTo.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.SendTo))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Startup.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Startup))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.System.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.System))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Templates.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Templates))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.StartMenu.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.StartMenu))

        vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag(Environment.SpecialFolder.Personal.ToString)), Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        Select Case vApplicationType
            ' Uses the same tag name as GetTaggedPath, "WebApplicationPhysicalPath", so the two
            ' stay symmetric. Changing a tag name in one method without the other breaks round
            ' trips.
            Case SBConst.SBApplicationType.enuSBApplicationTypeWeb
                vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag("WebApplicationPhysicalPath")), HttpContext.Current.Request.PhysicalApplicationPath.ToString)

            Case SBConst.SBApplicationType.enuSBApplicationTypeWindows
                vPhysicalPath = vPhysicalPath.Replace(LCase(CreatePathTag("ApplicationStartupPath")), System.Windows.Forms.Application.StartupPath)
        End Select

        Return vPhysicalPath
    End Function

    ''' <summary>
    ''' Wraps a name as "${name}"; for example, "Personal" gives "${Personal}".
    ''' </summary>
    Private Shared Function CreatePathTag(ByVal vTagName As String) As String
        Return "${" & vTagName & "}"
    End Function

    ''' <summary>
    ''' Creates a directory chain one level at a time and returns the full path, or Nothing on any
    ''' failure. A path with no backslash also returns Nothing.
    ''' </summary>
    Private Shared Function LisaaPolunMukaan(ByVal pPolku As String) As String

        Dim vro As String = Nothing
        Dim i As Integer = 0
        Dim vOnnistui As Boolean = True

        ' "C:\a\b" splits into "C:", "a" and "b": "C:\a" is created first, then "C:\a\b", and
        ' "C:\a\b" is returned. A trailing backslash yields a last empty segment, so the result
        ' then ends with "\".
        Dim vPath() As String = pPolku.Split("\")

        If (vPath.Length > 1) Then

            vro = vPath(0)

            'Certain partition check
            vro = vro & "\" & vPath(1)
            Try
                ' The first two segments are joined before the first create, so a bare drive such
                ' as "C:" is never passed to CreateDirectory on its own.
                Directory.CreateDirectory(vro)

                i = 2
                Do Until i >= vPath.Length

                    Try
                        vro = vro & "\" & vPath(i)
                        Directory.CreateDirectory(vro)

                    Catch ex As Exception
                        ' Setting i to the length, then the increment below, ends the loop after
                        ' the first failed level; deeper levels are not tried.
                        vOnnistui = False
                        i = vPath.Length

                    End Try

                    i = i + 1
                Loop

            Catch ex As Exception
                vOnnistui = False
            End Try

        End If

        ' Any failure discards the partly built path, although directories already created stay on
        ' disk.
        If (vOnnistui = False) Then vro = Nothing

        Return vro

    End Function

    Public Shared Function FileExists(ByVal pFileName As String) As Boolean
        Return File.Exists(pFileName)
    End Function

    ''' <summary>
    ''' Returns True when File.Delete does not throw, and that includes a file that was never there.
    ''' On failure it stores -999999 and the exception message in SBErr.
    ''' </summary>
    Public Function FileDelete(ByVal pFileName As String) As Boolean

        Dim vRetVal As Boolean = False

        Try
            File.Delete(pFileName)
            vRetVal = True

        Catch ex As Exception
            SBErr.ErrorNumber = -999999
            SBErr.ErrorText = ex.Message

        End Try

        Return vRetVal

    End Function

    ''' <summary>
    ''' Deletes files in the top level of the directory whose last access is more than vDayLimit
    ''' whole days ago. An exception from any Delete stops the loop, and the later files stay.
    ''' </summary>
    Public Shared Sub DeleteOldFiles(ByVal vFileDirectory As String, filePattern As String, vDayLimit As Integer)

        Dim vFiles As FileInfo() = GetFilesFromDirectory(vFileDirectory, filePattern)

        For Each vFile As FileInfo In vFiles
            ' TimeSpan.Days truncates, so with a limit of 30 a file last accessed 30 days and 23
            ' hours ago is kept, and one accessed 31 days ago is deleted.
            If (Now - vFile.LastAccessTime).Days > vDayLimit Then
                vFile.Delete()
            End If
        Next


    End Sub

    ''' <summary>
    ''' Top-level matches only. A missing directory makes GetFiles throw, and the exception reaches
    ''' the caller.
    ''' </summary>
    Public Shared Function GetFilesFromDirectory(vFileDirectory As String, filePattern As String) As FileInfo()
        Dim vInfo As New DirectoryInfo(vFileDirectory)
        Return vInfo.GetFiles(filePattern)
    End Function

    ''' <summary>
    ''' File.Copy is called without overwrite, so an existing target makes this return False with
    ''' the message in SBErr.
    ''' </summary>
    Public Function FileCopy(ByVal pFromFileName As String, ByVal pToFileName As String) As Boolean

        Dim vRetVal As Boolean = False

        Try
            File.Copy(pFromFileName, pToFileName)
            vRetVal = True

        Catch ex As Exception
            SBErr.ErrorNumber = -999999
            SBErr.ErrorText = ex.Message

        End Try

        Return vRetVal

    End Function


    ''' <summary>
    ''' Returns the path unchanged when the directory exists. Otherwise it builds the chain through
    ''' LisaaPolunMukaan and returns what that gives, possibly Nothing.
    ''' </summary>
    Public Shared Function LisaaKansioJosTarvii(ByVal pPolku As String) As String

        Dim directory As DirectoryInfo
        Dim vRetVal As String = Nothing

        directory = Nothing
        Try

            directory = New DirectoryInfo(pPolku)

            If (directory.Exists) Then
                vRetVal = pPolku
            End If

        Catch ex As Exception
            ' A path DirectoryInfo rejects is treated like a missing one and handed on to
            ' LisaaPolunMukaan.
            vRetVal = Nothing
        End Try

        If (vRetVal Is Nothing) Then
            'Ei yhtaan polkua, meidän pitää luoda useampi kansio pitkin hankaa...
            vRetVal = LisaaPolunMukaan(pPolku)
        End If

        Return vRetVal

    End Function

    ''' <summary>
    ''' Makes sure the folder vKansio exists under vPolku and writes the combined path to vPath, or
    ''' Nothing on failure. Errors from listing vPolku are stored with number -1, and errors from
    ''' creating the folder with the general error code.
    ''' </summary>
    Public Function LisaaKansioJosTarvii(ByVal vPolku As String, ByVal vKansio As String, ByRef vPath As String) As Boolean

        Dim vParentDir As String()
        Dim vRetVal As Boolean = True

        Try
            vParentDir = System.IO.Directory.GetDirectories(vPolku)

            ' GetDirectories returns full paths and they are compared with vKansio as given. When
            ' the lookup does not match, CreateDirectory is called, and it also succeeds for a
            ' folder that already exists.
            If (System.Array.IndexOf(Of String)(vParentDir, vKansio, 0, vParentDir.Length) > -1) Then
                vRetVal = True
            Else
                Try
                    System.IO.Directory.CreateDirectory(vPolku & vKansio)
                Catch ex As Exception
                    vRetVal = False
                    SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, ex.Message)

                End Try
            End If
        Catch ex As Exception
            vRetVal = False
            SBErr.SetError(-1, ex.Message)

        End Try

        If (vRetVal = True) Then
            ' Plain concatenation with no separator added: "C:\data\" and "logs" give
            ' "C:\data\logs", while "C:\data" would give "C:\datalogs".
            vPath = vPolku & vKansio
        Else
            vPath = Nothing
        End If

        Return vRetVal

    End Function

    ''' <summary>
    ''' Returns the directory part with a trailing backslash; for example, "C:\a\b.txt" gives
    ''' "C:\a\". On an exception it returns "" and stores the message with number -1.
    ''' </summary>
    Public Function ReturnPathFromFileName(ByVal vFileName As String) As String

        Dim vPath As String

        Try
            vPath = Path.GetDirectoryName(vFileName) & "\"

        Catch ex As Exception
            vPath = ""
            SBErr.SetError(-1, ex.Message)

        End Try

        Return vPath

    End Function

    ''' <summary>
    ''' For "C:\a\report.txt" this returns "report" when vWithoutExtension is True and "report.txt"
    ''' otherwise. Invalid input gives "" with the error stored.
    ''' </summary>
    Public Function ReturnFileNameFromPath(ByVal vPath As String, ByVal vWithoutExtension As Boolean) As String

        Dim vFileName As String

        Try
            If (vWithoutExtension = True) Then
                vFileName = Path.GetFileNameWithoutExtension(vPath)
            Else
                vFileName = Path.GetFileName(vPath)
            End If

        Catch ex As Exception
            vFileName = ""
            SBErr.SetError(-1, ex.Message)

        End Try

        Return vFileName

    End Function

    ''' <summary>
    ''' Deletes a file, first clearing ReadOnly when SBFileAccessAttributes reports that it cannot
    ''' be written. A failure to clear the attribute is recorded but does not stop the attempt. The
    ''' function's return variable is set along the way and returned implicitly at End Function.
    ''' </summary>
    Public Function ForceDelete(ByVal vPath As String) As Boolean

        ForceDelete = False
        Dim vOK As Boolean = False

        Dim vFileAccessAtts As New SBFileAccessAttributes(vPath)

        If (vFileAccessAtts.CanWrite = False) Then
            Try
                File.SetAttributes(vPath, File.GetAttributes(vPath) And Not FileAttributes.ReadOnly)
            Catch ex As Exception
                SBErr.SetError(ex)
            End Try
        End If

        vFileAccessAtts = Nothing

        ' CanDeleteFile gets this instance's SBErr, so its error number decides the branch below.
        If (SBFileAccessCheck.CanDeleteFile(vPath, SBErr)) Then
            vOK = True
        Else
            Select Case SBErr.ErrorNumber
                ' For error number -999997 the method reports True without calling File.Delete;
                ' any other refusal reports False.
                Case -999997
                    vOK = False
                    ForceDelete = True
                Case Else
                    ForceDelete = False
            End Select
        End If

        If (vOK) Then
            Try
                File.Delete(vPath)
                ForceDelete = True
            Catch ex As Exception
                SBErr.SetError(ex)
                ForceDelete = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Clears one attribute flag and returns True whether or not the flag was set. It returns False
    ''' only when reading or writing the attributes throws.
    ''' </summary>
    Public Function RemoveFileAttribute(vPath As String, vAttribute As FileAttributes) As Boolean
        Try

            If ((File.GetAttributes(vPath) And vAttribute) = vAttribute) Then
                ' Subtracting is the same as clearing here because the check above proved every
                ' bit of vAttribute is set. For example, ReadOnly|Archive (33) minus ReadOnly (1)
                ' leaves Archive (32).
                File.SetAttributes(vPath, File.GetAttributes(vPath) - vAttribute)
                Return True
            Else
                Return True
            End If


        Catch ex As Exception
            SBErr.SetError(ex)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Checks that the file name is valid from OS prosessing point of view
    ''' Prosessing is based on Microsoft reference
    ''' http://msdn.microsoft.com/en-us/library/system.io.path(v=VS.90).aspx
    ''' 
    ''' Would have used the system.io.path.etc.. but that seems to cause errors with regular expression signs * and the rest
    ''' </summary>
    ''' <param name="vFileName">Path and filename</param>
    ''' <param name="vWithPath">True if name includes path</param>
    ''' <returns>True if directory name is valid</returns>
    ''' <remarks></remarks>
    Public Function IsValidFileName(ByVal vFileName As String, ByVal vWithPath As Boolean) As Boolean

        'Init values
        IsValidFileName = False
        Dim vStr As String

        ' vRetVal gates each later check, and every failing step sets it False right after its
        ' SetError. So at most one error is recorded per call. vFileName must not be Nothing,
        ' because its Length is read first.
        Dim vRetVal As Boolean = True

        'Check length
        If (vFileName.Length > 0) Then

            'Check backslash
            If (vWithPath = False) Then
                ' In name-only mode, any backslash fails at once with no error recorded in SBErr.
                If (InStr(vFileName, "\") > 0) Then vRetVal = False
            End If

            If (vRetVal = True) Then

                'Check syntax
                'Then check name only
                If (vWithPath = True) Then
                    '-----------------------------
                    Try
                        ' The result is discarded; GetFullPath is called only for the exceptions
                        ' it raises on names that are too long or malformed.
                        Dim vDummy As String = Path.GetFullPath(vFileName)

                    Catch ex As PathTooLongException
                        SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameTooLong, vFileName))
                        vRetVal = False

                    Catch ex As ArgumentException
                        SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameIllegal, vFileName))
                        vRetVal = False

                    Catch ex As Exception
                        SBErr.SetError(ex)
                        vRetVal = False

                    End Try
                End If

                If (vRetVal = True) Then
                    Try
                        vStr = Path.GetFileName(vFileName)
                        ' A path that ends in a separator, such as "C:\dir\", has an empty
                        ' file-name part and is rejected here.
                        If (vStr.Length = 0) Then
                            'This is an excepion
                            SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, My.Resources.UIString.SString1)
                            vRetVal = False
                        End If

                    Catch ex As PathTooLongException
                        SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameTooLong, vFileName))
                        vRetVal = False

                    Catch ex As ArgumentException
                        SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameIllegal, vFileName))
                        vRetVal = False

                    Catch ex As Exception
                        SBErr.SetError(ex)
                        vRetVal = False

                    End Try
                End If

            End If

        Else
            SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameEmpty, vFileName))
            vRetVal = False
        End If

        'Return value
        If (vRetVal = True) Then
            IsValidFileName = True
        Else
            IsValidFileName = False
        End If
    End Function

    ''' <summary>
    ''' Checks only that the name is non-empty and that GetFullPath accepts it. The error texts are
    ''' the file-name resources used by IsValidFileName. The directory does not have to exist.
    ''' </summary>
    Public Function IsValidDirectoryName(ByVal vDirectoryName As String) As Boolean

        'Init values
        IsValidDirectoryName = False

        Dim vRetVal As Boolean = True

        'Check length
        If (vDirectoryName.Length > 0) Then

            'Check syntax
            '-----------------------------
            Try
                Dim vDummy As String = Path.GetFullPath(vDirectoryName)

            Catch ex As PathTooLongException
                SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameTooLong, vDirectoryName))
                vRetVal = False

            Catch ex As ArgumentException
                SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameIllegal, vDirectoryName))
                vRetVal = False

            Catch ex As Exception
                SBErr.SetError(ex)
                vRetVal = False

            End Try

        Else
            SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, String.Format(My.Resources.UIString.FileNameEmpty, vDirectoryName))
            vRetVal = False
        End If

        'Return value
        If (vRetVal = True) Then
            IsValidDirectoryName = True
        Else
            IsValidDirectoryName = False
        End If

    End Function

    ''' <summary>
    ''' True when the directory already exists or was created, including any missing parents. Both
    ''' catch branches store the message with the general error code and return False.
    ''' </summary>
    Public Shared Function CreateDirectoryIfNeeded(ByVal vPath As String) As SBFunctionResult(Of Boolean)

        Dim vReturn As New SBFunctionResult(Of Boolean)
        Try
            If Not Directory.Exists(vPath) Then
                Directory.CreateDirectory(vPath)
            End If

            vReturn.ReturnValue = True

        Catch ex As IOException

            vReturn.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, ex.Message)
            vReturn.ReturnValue = False

        Catch ex As Exception

            vReturn.SBErr.SetError(SBErr.TalnotecErrors.enuGeneralError, ex.Message)
            vReturn.ReturnValue = False

        End Try

        Return vReturn
    End Function

    ''' <summary>
    ''' True only means Process.Start did not throw. The method does not wait for the process or
    ''' check its exit code.
    ''' </summary>
    Public Shared Function RunFile(ByVal vFileName As String) As SBFunctionResult(Of Boolean)

        Dim vReturn As New SBFunctionResult(Of Boolean)
        Try

            Dim vProcess As New Process

            With vProcess
                .EnableRaisingEvents = False
                .StartInfo.FileName = vFileName
                .Start()


            End With


            vReturn.ReturnValue = True
        Catch ex As Exception
            vReturn.ReturnValue = False
            vReturn.SBErr.SetError(ex)
        End Try

        Return vReturn
    End Function

#End Region

#Region "Friend"

    ''' <summary>
    ''' Checks the candidates in the order given and returns the first one that exists. It returns
    ''' "" when none exists or the list is empty.
    ''' </summary>
    Friend Shared Function GetFirstFilePath(ParamArray vFileNameWithPathList() As String) As String
        'Returns first existing file which is requested

        Dim vRetVal As String = ""

        For i As Integer = 0 To vFileNameWithPathList.Length - 1
            If (FileExists(vFileNameWithPathList(i))) Then
                vRetVal = vFileNameWithPathList(i)
                Exit For
            End If
        Next

        Return vRetVal

    End Function

    Public Shared Function ReturnNextPossibleFileName(ByVal vFileName As String, ByVal vFolder As String, ByVal vFormat As String) As String

        'This function is used to resolve filename where filename can be used by chage
        'Fir example date tag can be added so that if file name is created at day after, this day is used
        '(Case your backup file (=vFileName) has tage in the middle of file name, but same name is most probably
        'used several times on same day)

        Dim i As Integer
        Dim vRetVal As String
        Dim vFileNameWithOutExtension As String
        Dim vFileNameExtension As String
        Dim vNewFormat As String

        vNewFormat = SBFormat.ReplaceTags(vFormat)

        ' A new name is built when ReplaceTags changed the format or when the plain name is
        ' already taken in the folder. The format receives {0} the base name, {1} a counter text
        ' and {2} the extension.
        If (vFormat <> vNewFormat OrElse _
            File.Exists(SBYle.YlePalautaTiedostoPolku(vFolder) & vFileName)) Then

            vFileNameExtension = System.IO.Path.GetExtension(vFileName)
            vFileNameWithOutExtension = System.IO.Path.GetFileNameWithoutExtension(vFileName)

            ' The first try passes "" as the counter. For example, if ReplaceTags leaves
            ' "{0}({1}){2}" unchanged and "backup.zip" exists, this tries "backup().zip", then
            ' "backup(1).zip", "backup(2).zip", and so on.
            Dim vNewFileName As String = String.Format(vNewFormat, vFileNameWithOutExtension, "", vFileNameExtension)

            If (File.Exists(SBYle.YlePalautaTiedostoPolku(vFolder) & vNewFileName)) Then

                i = 1
                vNewFileName = String.Format(vNewFormat, vFileNameWithOutExtension, i.ToString, vFileNameExtension)
                While (File.Exists(SBYle.YlePalautaTiedostoPolku(vFolder) & vNewFileName))
                    i = i + 1
                    vNewFileName = String.Format(vNewFormat, vFileNameWithOutExtension, i.ToString, vFileNameExtension)
                End While

                vRetVal = SBYle.YlePalautaTiedostoPolku(vFolder) & vNewFileName
            Else
                vRetVal = SBYle.YlePalautaTiedostoPolku(vFolder) & vNewFileName
            End If

        Else
            vRetVal = SBYle.YlePalautaTiedostoPolku(vFolder) & vFileName
        End If

        Return vRetVal


    End Function

    ''' <summary>
    ''' Inserts the language code before the extension and drops the directory part; for example,
    ''' "C:\help\index.html" with "fi" gives "index.fi.html".
    ''' </summary>
    Public Shared Function GetLanguageFileName(ByVal vFileName As String, ByVal vLanguageCode As String) As String

        Return Path.GetFileNameWithoutExtension(vFileName) & "." & vLanguageCode & Path.GetExtension(vFileName)

    End Function

    ''' <summary>
    ''' FileInfo.Length throws for a missing file, so the exception reaches the caller rather than
    ''' the preset 0 being returned.
    ''' </summary>
    Public Shared Function GetFileSize(ByVal vFileName As String) As Long
        'Get info on file
        GetFileSize = 0
        Dim vFileInfo As New FileInfo(vFileName)
        GetFileSize = vFileInfo.Length
        vFileInfo = Nothing
    End Function

    Public Shared Function ConvertBytesToUIFriendlyText(ByVal bytes As Double, ByVal vDec As Integer) As String

        Return ConvertBytesToUIFriendlyText(bytes, vDec, False)

    End Function


    Public Shared Function ConvertKiloBytesToUIFriendlyText(ByVal kilobytes As Double, ByVal vDec As Integer) As String

        Return ConvertBytesToUIFriendlyText(kilobytes, vDec, True)

    End Function


    ''' <summary>
    ''' Picks the largest unit of 1024 steps that the value reaches and formats it with vDec
    ''' decimals through SBFormat.BusToUi_Dbl. For example, 1536 bytes with vDec 1 falls in the KB
    ''' branch as 1.5.
    ''' </summary>
    Public Shared Function ConvertBytesToUIFriendlyText(ByVal bytes As Double, ByVal vDec As Integer, ByVal kiloBytes As Boolean) As String
        '
        ' If our value is 0 then return 0 as result.
        '
        If (bytes = 0) Then
            ' Zero is returned through its own resource string before the kilobyte scaling, so it
            ' is the same with either flag.
            Return String.Format(My.Resources.UIString.String2, bytes.ToString)
        End If
        '
        ' Take quantity if the bytes w\ multiplication and get 
        ' the result based on every multiplication.
        '
        If kiloBytes Then
            ' Kilobyte input is turned into bytes first; for example, 2048 KB becomes 2097152
            ' bytes and lands in the MB branch as 2.
            bytes *= 1024
        End If

        ' The thresholds are 1024^3, 1024^2 and 1024. Values below 1024, including negative ones,
        ' fall through to the plain-bytes text without decimal formatting.
        If (bytes >= 1073741824) Then
            ' If our size is greater than 1 GB then format
            ' it in GB.
            '
            bytes = ((bytes / 1024) / 1024) / 1024
            Return String.Format(My.Resources.UIString.String3, SBFormat.BusToUi_Dbl(bytes, vDec))
        ElseIf (bytes >= 1048576) Then
            ' Be default return the value in MB.
            '
            bytes = (bytes / 1024) / 1024
            Return String.Format(My.Resources.UIString.String4, SBFormat.BusToUi_Dbl(bytes, vDec))
        ElseIf (bytes >= 1024) Then
            ' Return the value in KB if the value is less than
            ' 1 MB but higher than 1 KB.
            '
            bytes = bytes / 1024
            Return String.Format(My.Resources.UIString.String5, SBFormat.BusToUi_Dbl(bytes, vDec))
        Else
            ' If none of the above then just return the quantity in
            ' bytes.
            '
            Return String.Format(My.Resources.UIString.String6, bytes.ToString)
        End If

    End Function

    ''' <summary>
    ''' Measures the encoded size by saving the bitmap into a memory stream in the given format; no
    ''' file is written.
    ''' </summary>
    Public Shared Function GetFileSizeFromBitmap(ByVal voBitmap As System.Drawing.Bitmap, ByVal vFormat As System.Drawing.Imaging.ImageFormat) As Long

        Using ms As New MemoryStream()
            voBitmap.Save(ms, vFormat)

            Return ms.Length

        End Using

    End Function


    ''' <summary>
    ''' Reads the whole file as text. On failure ReturnValue stays unset and the exception goes into
    ''' the result's SBErr.
    ''' </summary>
    Public Shared Function ReadFileToString(FullPath As String) As SBFunctionResult(Of String)

        Dim vRo = New SBFunctionResult(Of String)
        Try
            Using sr As StreamReader = New StreamReader(fullpath)
                vRo.ReturnValue = sr.ReadToEnd
                sr.Close()
            End Using
        Catch ex As Exception
            vRo.SBErr.SetError(ex)

        End Try

        Return vRo

    End Function

    ''' <summary>
    ''' StreamWriter with only a path overwrites an existing file or creates a new one. The result
    ''' carries only error information.
    ''' </summary>
    Public Shared Function WriteStringToFile(vData As String, FullPath As String) As SBFunctionErrorResult

        Dim vRo = New SBFunctionErrorResult
        Try
            Using sr As New StreamWriter(fullpath)

                sr.Write(vData)
                sr.Close()
            End Using
        Catch ex As Exception
            vRo.SBErr.SetError(ex)

        End Try

        Return vRo

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash: "C:\a\b.txt" gives "b.txt", a name without a
    ''' backslash comes back whole, and a trailing backslash gives "". Forward slashes are not
    ''' split.
    ''' </summary>
    Public Shared Function GetFileNameFromPath(path As String) As String
        Dim vAlkiot() As String = path.Split("\")
        Return vAlkiot(vAlkiot.Length - 1)
    End Function

    ''' <summary>
    ''' Replaces or appends the extension on the full path from FileInfo, so a relative input comes
    ''' back resolved against the current directory. For example, "C:\a\b.txt" with "csv" or ".csv"
    ''' gives "C:\a\b.csv", and an empty new extension gives "C:\a\b".
    ''' </summary>
    Public Shared Function ChangeFileExtension(ByVal vFileName As String, ByVal vNewExtension As String) As String

        Dim vRo As String
        Dim vFile As New FileInfo(vFileName)
        Dim vExt As String = ""

        ' A dot is added only when the new extension lacks one, so both forms end up with exactly
        ' one dot.
        If vNewExtension.Length > 0 Then
            If vNewExtension.Substring(0, 1) <> "." Then
                vExt = "."
            End If
        End If

        If Not String.IsNullOrEmpty(vFile.Extension) Then
            vRo = vFile.FullName.Substring(0, vFile.FullName.Length - vFile.Extension.Length) & vExt & vNewExtension
        Else
            vRo = vFile.FullName & vExt & vNewExtension
        End If

        Return vRo

    End Function

    ''' <summary>
    ''' Creates the file's parent directory along with any missing ancestors; the file itself is not
    ''' created.
    ''' </summary>
    Public Shared Sub CreateDirectoriesFromFilePath(fileName As String)
        Dim fi As New FileInfo(fileName)
        If Not fi.Directory.Exists Then
            fi.Directory.Create()
        End If
    End Sub

#End Region

End Class
End Namespace
