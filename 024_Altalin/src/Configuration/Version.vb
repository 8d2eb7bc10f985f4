Namespace Configuration
''' <summary>Provides a simple generic version number handling</summary>
Public Class Version
    Implements IComparable

    ''' <summary>
    ''' -1 in Minor, Patch or Build means the part was not given. CompareTo and ToString rely on
    ''' this, so 1.2 sorts before 1.2.0.
    ''' </summary>
    Private iMajor As Integer
    Private iMinor As Integer
    Private iPatch As Integer
    Private iBuild As Integer

    ''' <summary>Initializes a new instance of <see cref="Version"/></summary>
    ''' <param name="Version">Version as string (1.2.3.4, 1.2.3, 1.2, 1)</param>
    Public Sub New(Version As String)
        ' Split the string into its parts (separator ".")
        Dim sVersionParts() As String = Version.Split(New Char() {"."c})
        ' Major version is always the first part (or only one)
        iMajor = Integer.Parse(sVersionParts(0))
        ' Initialize other version members with -1 indicating no version
        iMinor = -1
        iPatch = -1
        iBuild = -1
        ' Minor version is the second part, if available
        If sVersionParts.Length > 1 Then
            ' Integer.Parse throws a FormatException for an empty or non-numeric part, such as
            ' "1..2" or "1.2a". Parts after the fourth are ignored, and a Nothing string throws on
            ' Split.
            iMinor = Integer.Parse(sVersionParts(1))
        End If
        ' Patch version is the third part, if available
        If sVersionParts.Length > 2 Then
            iPatch = Integer.Parse(sVersionParts(2))
        End If
        ' Build version is the fourth part, if available
        If sVersionParts.Length > 3 Then
            iBuild = Integer.Parse(sVersionParts(3))
        End If
    End Sub

    ''' <summary>
    ''' Initializes a new instance of <see cref="Version"/>
    ''' </summary>
    ''' <param name="Major">Major version</param>
    Public Sub New(Major As Integer)
        iMajor = Major
        ' Initialize other version members with -1 indicating no version
        iMinor = -1
        iPatch = -1
        iBuild = -1
    End Sub

    ''' <summary>
    ''' Initializes a new instance of <see cref="Version"/>
    ''' </summary>
    ''' <param name="Major">Major version</param>
    ''' <param name="Minor">Minor version</param>
    Public Sub New(Major As Integer, Minor As Integer)
        iMajor = Major
        iMinor = Minor
        ' Initialize other version members with -1 indicating no version
        iPatch = -1
        iBuild = -1
    End Sub

    ''' <summary>
    ''' Initializes a new instance of <see cref="Version"/>
    ''' </summary>
    ''' <param name="Major">Major version</param>
    ''' <param name="Minor">Minor version</param>
    ''' <param name="Patch">Patch version</param>
    Public Sub New(Major As Integer, Minor As Integer, Patch As Integer)
        iMajor = Major
        iMinor = Minor
        iPatch = Patch
        ' Initialize other version members with -1 indicating no version
        iBuild = -1
    End Sub

    ''' <summary>
    ''' Initializes a new instance of <see cref="Version"/>
    ''' </summary>
    ''' <param name="Major">Major version</param>
    ''' <param name="Minor">Minor version</param>
    ''' <param name="Patch">Patch version</param>
    ''' <param name="Build">Build version</param>
    Public Sub New(Major As Integer, Minor As Integer, Patch As Integer, Build As Integer)
        iMajor = Major
        iMinor = Minor
        iPatch = Patch
        iBuild = Build
    End Sub

    ''' <summary>Gets the major version</summary>
    Public ReadOnly Property Major As Integer
        Get
            Return iMajor
        End Get
    End Property

    ''' <summary>Gets the minor version (or -1)</summary>
    Public ReadOnly Property Minor As Integer
        Get
            Return iMinor
        End Get
    End Property

    ''' <summary>Gets the patch version (or -1)</summary>
    Public ReadOnly Property Patch As Integer
        Get
            Return iPatch
        End Get
    End Property

    ''' <summary>Gets the build version (or -1)</summary>
    Public ReadOnly Property Build As Integer
        Get
            Return iBuild
        End Get
    End Property

    ''' <summary>
    ''' Gets the version as a readable release name
    ''' </summary>
    Public ReadOnly Property VersionName As String
        Get
            Dim sVersionName As String
            Dim sBuild As String
            Dim iMultiplier As Integer

            ' The build number's first digit encodes the stage: 1 Alpha, 2 Beta, 3 RC, 4 final
            ' (only 400 or 4000), and 5 to 9 hotfix. Anything that cannot be decoded is shown as
            ' "???".
            If iBuild = -1 Then
                ' Without a build number the plain version is returned
                Return ToString()
            Else
                ' Start by adding the first three parts of the version (as string)
                sVersionName = New Version(iMajor, iMinor, iPatch).ToString()
                sBuild = iBuild.ToString()
                ' Builds with fewer than three characters cannot be decoded; build 12 only gets "
                ' ???" appended.
                If sBuild.Length < 3 Then
                    sVersionName &= " ???"
                Else
                    ' iPatchInfo is every digit after the first and iHotfix every digit after the
                    ' second. For example, build 1203 gives iPatchInfo 203 and "Alpha203", while
                    ' build 102 gives "Alpha2".
                    Dim iPatchInfo As Integer = Integer.Parse(sBuild.Substring(1))
                    Dim iHotfix As Integer = Integer.Parse(sBuild.Substring(2))
                    Dim iMaxPatch As Integer
                    Dim sFirstDigit As String = sBuild.Substring(0, 1)
                    Select Case sFirstDigit
                        Case "1"
                            If iPatchInfo = 0 Then
                                sVersionName &= " Alpha ???"
                            Else
                                sVersionName = sVersionName & " Alpha" & iPatchInfo
                            End If
                        Case "2"
                            If iPatchInfo = 0 Then
                                sVersionName &= " Beta ???"
                            Else
                                sVersionName = sVersionName & " Beta" & iPatchInfo
                            End If
                        Case "3"
                            If iPatchInfo = 0 Then
                                sVersionName &= " RC ???"
                            Else
                                sVersionName = sVersionName & " RC" & iPatchInfo
                            End If
                        Case "4"
                            ' Only these two builds count as a final release; 4010, for instance,
                            ' gets " ???".
                            If iBuild = 400 Or iBuild = 4000 Then
                                ' Nothing to add for a final version
                            Else
                                sVersionName &= " ???"
                            End If
                        Case "5", "6", "7", "8", "9"
                            Select Case sBuild.Substring(0, 1)
                                Case "5" : iMultiplier = 0
                                Case "6" : iMultiplier = 10
                                Case "7" : iMultiplier = 20
                                Case "8" : iMultiplier = 30
                                Case "9" : iMultiplier = 40
                            End Select
                            ' The first digit adds tens, so iMaxPatch ranges from 0 to 49. Build
                            ' 5300 gives iMaxPatch 3 and iHotfix 0, shown as "Hotfix 3". Build
                            ' 7105 gives 1 + 20 = 21 and iHotfix 5, shown as "RC5 for Hotfix 22".
                            iMaxPatch = CInt(sBuild.Substring(1, 1)) + iMultiplier
                            If iHotfix = 0 Then
                                If iMaxPatch <> 0 Then
                                    sVersionName = sVersionName & " Hotfix " & iMaxPatch
                                Else
                                    sVersionName &= " Hotfix ???"
                                End If
                            Else
                                ' At iMaxPatch 49 (builds starting 99) there is no next hotfix
                                ' number to name.
                                If iMaxPatch < 49 Then
                                    sVersionName = sVersionName & " RC" & iHotfix & " for Hotfix " & (iMaxPatch + 1)
                                Else
                                    sVersionName &= " RC ??? for Hotfix ???"
                                End If
                            End If
                        Case Else
                            sVersionName &= " ???"
                    End Select
                End If
            End If
            Return sVersionName
        End Get
    End Property

    ''' <summary> Returns a string like "{Major}[.{Minor}[.{Patch}[.{Build}]]]" </summary>
    ''' <returns>Version as string</returns>
    Public Overrides Function ToString() As String
        ' Major 0 always prints "<invalid>", even for "0.9.1", and VersionName inherits this.
        ' Output stops at the first part that is -1, so New Version(1, -1, 3) prints "1".
        If iMajor = 0 Then
            Return "<invalid>"
        ElseIf iMinor = -1 Then
            Return iMajor.ToString()
        ElseIf iPatch = -1 Then
            Return iMajor.ToString() & "." & iMinor.ToString()
        ElseIf iBuild = -1 Then
            Return iMajor.ToString() & "." & iMinor.ToString() & "." & iPatch.ToString()
        Else
            Return iMajor.ToString() & "." & iMinor.ToString() & "." & iPatch.ToString() & "." & iBuild.ToString()
        End If
    End Function

    ''' <summary>Checks if the version is later or equal to the one transferred</summary>
    Public Function IsSameOrLater(OtherVersion As Version) As Boolean
        ' Nothing counts as earlier, so IsSameOrLater(Nothing) returns True.
        If Me.CompareTo(OtherVersion) >= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "IComparable"

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim oOtherVersion As Version

        If obj Is Nothing Then
            ' Compared to Nothing a Version is always later
            Return 1
        ElseIf Not TypeOf obj Is Version Then
            ' Compared to another type of object a Version is always later - shouldn't happen
            Return 1
        Else
            oOtherVersion = CType(obj, Version)
            ' Parts are compared in the order major, minor, patch, build. A missing part (-1) is
            ' lower than any given one, so 1.2 < 1.2.0 and 1.2.3 < 1.2.3.0.
            If Me.Major = oOtherVersion.Major Then
                If Me.Minor = oOtherVersion.Minor Then
                    If Me.Patch = oOtherVersion.Patch Then
                        If Me.Build = oOtherVersion.Build Then
                            Return 0
                        ElseIf Me.Build > oOtherVersion.Build Then
                            Return 1
                        Else
                            Return -1
                        End If
                    ElseIf Me.Patch > oOtherVersion.Patch Then
                        Return 1
                    Else
                        Return -1
                    End If
                ElseIf Me.Minor > oOtherVersion.Minor Then
                    Return 1
                Else
                    Return -1
                End If
            ElseIf Me.Major > oOtherVersion.Major Then
                Return 1
            Else
                Return -1
            End If
        End If
    End Function

#End Region

End Class
End Namespace
