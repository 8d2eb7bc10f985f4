' Looks up a COM type library in the registry by its identifier, then reads the version resource
' of the server file it points to. Both constructors run Initialize once, and after that the
' object is read-only. Status reports how far the lookup got, and the string fields stay empty
' unless it reached the end. A requested interface version must match a TypeLib subkey exactly;
' when none is requested, the highest-ranking subkey name is used. Unexpected failures are kept
' for HasException and Exception, while a missing file only sets the status.
Imports Altalin.Enumerations
Imports Microsoft.Win32
Imports System.IO
Imports System.Diagnostics

Namespace Configuration
Public Class COMInfo
    Private sCLSID As String
    Private sName As String
    Private sDescription As String
    Private sVersion As String
    Private sFullPath As String
    Private sCompany As String
    Private sInterfaceVersion As String
    Private sRequestedInterfaceVersion As String
    Private eStatus As COMStatus
    Private oExecption As Exception

    Public Sub New(ByVal Name As String, ByVal CLSID As String, ByVal Version As String)
        Initialize(Name, CLSID, Version)
    End Sub

    Public Sub New(ByVal Name As String, ByVal CLSID As String)
        Initialize(Name, CLSID, "")
    End Sub

    Private Sub Initialize(ByVal Name As String, ByVal CLSID As String, Optional ByVal Version As String = "")
        Dim oTypeLib As RegistryKey = Nothing
        Dim lIndex As Integer
        Dim saTypeLib() As String
        Dim sReferenceVersion As String = ""

        ' Fields are reset first, so every early exit leaves empty strings, with Status holding
        ' the reason.
        eStatus = COMStatus.Unknown
        sCLSID = CLSID
        sName = Name
        sDescription = ""
        sFullPath = ""
        sCompany = ""
        sVersion = ""
        sInterfaceVersion = ""
        sRequestedInterfaceVersion = Version

        Try
            ' The braces are added here, so CLSID is passed without them; an identifier X opens
            ' TypeLib\{X}.
            oTypeLib = Registry.ClassesRoot.OpenSubKey("TypeLib\{" & CLSID & "}")
            If oTypeLib Is Nothing Then
                ' The reader COM object is not registered.
                eStatus = COMStatus.NotRegistered
                ' Jumping out of the Try still runs the Finally block, which closes the key if it
                ' was opened.
                GoTo AfterClass
            End If

            If oTypeLib.SubKeyCount = 0 Then
                ' The type library interface entries are missing in the registry!
                eStatus = COMStatus.RegistryProblem
                GoTo AfterClass
            End If

            ' Get all type libraries that the reader supports
            saTypeLib = oTypeLib.GetSubKeyNames

            ' Find a type library with requested version (or the latest version, if no version is requested)
            sReferenceVersion = ""
            For lIndex = 0 To saTypeLib.Length - 1

                ' Select default type library (the last library if no version is requested)
                If Version = "" Then
                    ' Subkey names are compared as strings; with subkeys "1.0" and "2.0", the loop
                    ' ends holding "2.0".
                    If saTypeLib(lIndex) > sReferenceVersion Then
                        sReferenceVersion = saTypeLib(lIndex)
                    End If

                    ' A specific version is requested. Look for it.
                Else
                    ' Only an exact string match counts, and the first match ends the search.
                    If saTypeLib(lIndex) = Version Then
                        sReferenceVersion = saTypeLib(lIndex)
                        Exit For
                    End If
                End If
            Next

            ' Still empty here means the requested version was not among the subkeys.
            If sReferenceVersion = "" Then
                ' Did not find a fitting version
                eStatus = COMStatus.VersionNotFound
                GoTo AfterClass
            End If

            sInterfaceVersion = sReferenceVersion
            ' The version key is closed before the variable is reused for the next key, so the
            ' Finally block only has to close the last key opened.
            oTypeLib.Close()

            ' Follows the type library layout of version, then locale 0, then win32, for example
            ' TypeLib\{X}\1.0\0\win32. The default value of that key holds the server file path.
            oTypeLib = Registry.ClassesRoot.OpenSubKey("TypeLib\{" & CLSID & "}\" & sReferenceVersion & "\0\win32")
            If oTypeLib Is Nothing Then
                ' The type library interface entries are missing in the registry!
                eStatus = COMStatus.RegistryProblem
                GoTo AfterClass
            End If

            ' Get the location of the parser executable
            Dim sServerLocation As String
            Dim oFileVersionInfo As FileVersionInfo
            sServerLocation = CStr(oTypeLib.GetValue(""))

            ' Find properties of the server
            sFullPath = sServerLocation
            ' If the server file is missing, a FileNotFoundException lands in the FileNotFound
            ' branch; FullPath is already set, while Version, Company and Description stay empty.
            oFileVersionInfo = FileVersionInfo.GetVersionInfo(sServerLocation)
            sVersion = oFileVersionInfo.FileVersion
            sCompany = oFileVersionInfo.CompanyName
            sDescription = oFileVersionInfo.FileDescription

            If sDescription = "" Then
                sDescription = oFileVersionInfo.ProductName
            End If

            ' Reached only after every registry and file lookup has succeeded.
            eStatus = COMStatus.OK

        Catch ex As FileNotFoundException
            ' E.g. "Missing file 1: mshtml.tlb"
            eStatus = COMStatus.FileNotFound
        Catch ex As Exception
            eStatus = COMStatus.UnknownError
            oExecption = ex
        Finally
            If oTypeLib IsNot Nothing Then oTypeLib.Close()
        End Try

' Target for the early exits. It sits after End Try, so the Finally block has already closed any
' open key.
AfterClass:

    End Sub

    Public ReadOnly Property Status() As COMStatus
        Get
            Return eStatus
        End Get
    End Property

    Public ReadOnly Property CLSID() As String
        Get
            Return sCLSID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return sName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return sDescription
        End Get
    End Property

    Public ReadOnly Property FullPath() As String
        Get
            Return sFullPath
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return sVersion
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return sCompany
        End Get
    End Property

    Public ReadOnly Property InterfaceVersion() As String
        Get
            Return sInterfaceVersion
        End Get
    End Property

    Public ReadOnly Property RequestedInterfaceVersion() As String
        Get
            Return sRequestedInterfaceVersion
        End Get
    End Property

    ''' <summary>
    ''' True only after the general Catch has run; the FileNotFound status leaves this False.
    ''' </summary>
    Public ReadOnly Property HasException() As Boolean
        Get
            Return Not oExecption Is Nothing
        End Get
    End Property

    Public ReadOnly Property Exception() As Exception
        Get
            Return Me.oExecption
        End Get
    End Property
End Class
End Namespace
