' Decodes a license holder and license key against application keys read from encrypted settings
' entries. From the key it derives a license type, 16 option flags and a date, day-count or
' start-count restriction, and it tracks activation and activation skips. All of this runs during
' construction, through Initialize. Initialize loads applications, module versions and a skip
' limit, finds which application key accepts the code, and decodes the rights with
' ValidateLicenseCode. It then asks Settings.Helper for the stored state and loads it when one
' exists. Options come from the license rights or, once a matching activation code is stored, from
' the rights carried by the activation key, and activation data is written back through
' Settings.Helper.SetLicense.
Namespace Configuration
Public Class License

#Region " Declarations "
    ''' <summary>
    ''' Result of Settings.Helper.GetLicenseStatus. Initialize sends Exists and DoesNotExist down
    ''' the normal path, TamperedWith to SetIsTamperedWith, and the other two to an invalid license.
    ''' </summary>
    Friend Enum LicenseStatus
        Unknown
        Exists
        DoesNotExist
        TamperedWith
        ErrorEvaluatingStatus
    End Enum

    ''' <summary>
    ''' Bit flags of the rights value decoded from the license code. The low five bits pick the
    ''' license type, and Option n is bit 2^(n+4), so Option1 is 32 and Option16 is 1048576.
    ''' </summary>
    Private Enum LicenseRights
        Free = 1
        Commercial = 2
        Evaluation = 4
        Developer = 8
        NFR = 16
        Option1 = 32
        Option2 = 64
        Option3 = 128
        Option4 = 256
        Option5 = 512
        Option6 = 1024
        Option7 = 2048
        Option8 = 4096
        Option9 = 8192
        Option10 = 16384
        Option11 = 32768
        Option12 = 65536
        Option13 = 131072
        Option14 = 262144
        Option15 = 524288
        Option16 = 1048576
    End Enum

    ''' <summary>
    ''' Option indexes (1 to 16, as GetOption takes them) with a meaning of their own.
    ''' </summary>
    Public Enum LicenseOption
        ''' <summary>
        ''' Index 16 is the Option16 bit, the only option for which
        ''' IsActivationRequiredForOptionByRightNumber returns True.
        ''' </summary>
        AllHostLevels = 16
    End Enum

    ''' <summary>
    ''' Option rights bits (as GetLicenseOptionByRightNumber takes them) asked for by add-ons.
    ''' </summary>
    Public Enum OptionRights
        ''' <summary>
        ''' 256 is the Option4 bit, so GetOptionIndexFromRightNumber(256) returns 4.
        ''' </summary>
        AdvancedFileWriter = 256
    End Enum
    ''' <summary>
    ''' Skip allowance used when the Options settings group holds no MaxNumberOfSkips entry.
    ''' </summary>
    Private Const ACTIVATION_MAXSKIP_DEFAULT As Integer = 30

    ''' <summary>
    ''' Passphrase handed to Decrypt_SHA1_256_Universal for every application, version and option
    ''' entry that Initialize reads.
    ''' </summary>
    Private Const APPLICATION_SCRAMBLE As String = "APPLICATION_SCRAMBLE_PLACEHOLDER"

    ''' <summary>
    ''' Settings section and key read by ActivationWSUrl.
    ''' </summary>
    Private Const INI_SECTION_ACTIVATION As String = "Activation"
    Private Const INI_KEY_WEBSERVICEURL As String = "WSUrl"

    Private sLicenseHolder As String
    Private sLicenseKey As String
    Private eLicenseType As Enumerations.LicenseType
    Private oLicenseVersion As Version
    Private eRestriction As Enumerations.LicenseRestrictionType
    Private sApplicationLicenseKey As String
    Private sApplicationLicenseName As String
    Private sApplicationName As String
    Private oApplicationVersion As Version
    Private sHostApplicationName As String
    Private sHostApplicationVersion As String
    Private sHostApplicationKey As String
    Private bBundleLevel As Boolean
    Private oActivation As ActivationInfo
    Private dStartDate As Date
    Private iStarts As Integer
    Private iStartsLeft As Integer
    ''' <summary>
    ''' Day allowance of a NumberOfDays license; ExpirationDate adds it to dStartDate.
    ''' </summary>
    Private iDays As Integer
    ''' <summary>
    ''' Set only for UntilDate licenses; ExpirationDate ignores it for NumberOfDays.
    ''' </summary>
    Private dExpirationDate As Date
    Private iMaxSkips As Integer
    Private iSkipsLeft As Integer
    Private bTamperedWith As Boolean
    Private bActivationSkipped As Boolean
    ''' <summary>
    ''' Maps a decrypted application key to an application name; a license key is accepted when one
    ''' of these keys validates it.
    ''' </summary>
    Private oLicenseApplications As Hashtable
    ''' <summary>
    ''' Maps a decrypted module name to a Version, read through the default ModuleVersion property.
    ''' </summary>
    Private oVersions As Hashtable
    ''' <summary>
    ''' Maps option index 1 to 16 to a Boolean decoded from the license rights.
    ''' </summary>
    Private oLicenseOptions As Hashtable
    ''' <summary>
    ''' Same shape as oLicenseOptions but decoded from the activation key's rights. It stays empty
    ''' until SetActivatedOptions runs.
    ''' </summary>
    Private oActivatedLicenseOptions As Hashtable
    ''' <summary>
    ''' Raw rights value from the license code, tested bitwise by GetLicenseOptionByRightNumber.
    ''' </summary>
    Private iLicenseOptionSum As Integer
    ''' <summary>
    ''' Raw rights value from the activation key, set only by SetActivatedOptions.
    ''' </summary>
    Private iActivatedOptionSum As Integer
    Private _Extensions As ExtensionLicenseInfoCollection
    ''' <summary>
    ''' Shared, so the console redirect to the license log happens once per process however many
    ''' License objects are built.
    ''' </summary>
    Private Shared bLogWriterIsSet As Boolean = False

    ''' <summary>
    ''' Returned by GetActivationStatus from the stored activation key and code.
    ''' </summary>
    Public Enum ActivationStatus
        NotActivated = 0
        ActivationRequested = 1
        Activated = 2
        InvalidActivation = 3
    End Enum
#End Region

#Region " Initialization "
    ''' <summary>
    ''' Without host or web arguments, only applications listed in the settings can match the key.
    ''' </summary>
    Public Sub New(ByVal LicenseHolder As String, ByVal LicenseKey As String)
        Initialize(LicenseHolder, LicenseKey, "", "", False, "", "")
    End Sub

    Public Sub New(ByVal LicenseHolder As String, ByVal LicenseKey As String, ByVal HostApplicationKey As String, ByVal HostApplicationVersion As String)
        Initialize(LicenseHolder, LicenseKey, HostApplicationKey, HostApplicationVersion, False, "", "")
    End Sub
    ''' <summary>
    ''' The web application pair joins the applications read from settings and is tried like any of
    ''' them.
    ''' </summary>
    Public Sub New(ByVal licenseHolder As String, ByVal licenseKey As String, ByVal useWebLicenseApplication As Boolean, ByVal webApplicationKey As String, ByVal webApplicationValue As String)
        Initialize(licenseHolder, licenseKey, "", "", useWebLicenseApplication, webApplicationKey, webApplicationValue)
    End Sub

    ''' <summary>
    ''' The order of steps matters. Applications must be loaded before GetLicenseApplicationName can
    ''' match the key, and ValidateLicenseCode needs the application key found from that name. Each
    ''' early return leaves type and restriction Invalid.
    ''' </summary>
    Private Sub Initialize(ByVal LicenseHolder As String, ByVal LicenseKey As String, ByVal HostApplicationKey As String, ByVal HostApplicationVersion As String, ByVal useWebLicenseApplication As Boolean, ByVal webApplicationKey As String, ByVal webApplicationValue As String)
        Dim eLicenseStatus As LicenseStatus

        bTamperedWith = False
        sLicenseHolder = LicenseHolder
        sLicenseKey = LicenseKey
        sHostApplicationKey = HostApplicationKey
        sHostApplicationVersion = HostApplicationVersion
        oLicenseOptions = New Hashtable
        oActivatedLicenseOptions = New Hashtable
        oLicenseApplications = New Hashtable
        oVersions = New Hashtable
        oActivation = New ActivationInfo
        _Extensions = New ExtensionLicenseInfoCollection

        Dim oSettings As Settings.Root = Settings.Root.Create()

        ' Console.SetOut redirects all Console output in the process, not only this class's, to
        ' the file named in the settings. Passing False truncates the file, and AutoFlush writes
        ' each message at once.
        If oSettings.ContainsStringItem("LicenseLog", "File") AndAlso Not bLogWriterIsSet Then
            Console.SetOut(New IO.StreamWriter(oSettings.GetStringItem("LicenseLog", "File").value, False) With {.AutoFlush = True})
            bLogWriterIsSet = True
        End If

        If Not oSettings.ContainsItemGroup(Enumerations.SettingsBlockType.SystemBlock, "Applications", "Application") Then
            Console.Out.Write("Applications section not found" & vbCrLf)
        Else
            Console.Out.Write("Applications section found" & vbCrLf)
            Dim sKey As String
            Dim sCryptedAppKey As String
            Dim sCryptedAppValue As String
            Dim sAppKey As String
            Dim sAppValue As String
            Dim AppsGroup As Settings.ItemGroup = oSettings.GetItemGroup(Enumerations.SettingsBlockType.SystemBlock, "Applications", "Application")
            Dim AppGroup As Settings.ItemGroup
            Dim cAppItem As Settings.Item

            ' Get license applications
            For Each sKey In AppsGroup.ItemKeys
                cAppItem = AppsGroup.GetItem(sKey, False)
                If TypeOf cAppItem Is Settings.ItemGroup Then
                    AppGroup = cAppItem
                    If AppGroup.ContainsStringItem("1") And AppGroup.ContainsStringItem("2") Then
                        sCryptedAppKey = AppGroup.GetStringItem("1").value
                        sCryptedAppValue = AppGroup.GetStringItem("2").value
                        sAppKey = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedAppKey, APPLICATION_SCRAMBLE)
                        sAppValue = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedAppValue, APPLICATION_SCRAMBLE)
                        oLicenseApplications.Add(sAppKey, sAppValue)
                        Console.Out.Write("   Application found : " & sAppValue & vbCrLf)
                    End If
                End If
            Next

            Dim VersionsGroup As Settings.ItemGroup = oSettings.GetItemGroup(Enumerations.SettingsBlockType.SystemBlock, "Applications", "Versions")
            ' Get versions
            If VersionsGroup IsNot Nothing Then
                Dim VersionGroup As Settings.ItemGroup
                For Each sKey In VersionsGroup.ItemKeys
                    cAppItem = VersionsGroup.GetItem(sKey, False)
                    If TypeOf cAppItem Is Settings.ItemGroup Then
                        VersionGroup = cAppItem
                        If VersionGroup.ContainsStringItem("1") And VersionGroup.ContainsStringItem("2") Then
                            sCryptedAppKey = VersionGroup.GetStringItem("1").value
                            sCryptedAppValue = VersionGroup.GetStringItem("2").value
                            sAppKey = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedAppKey, APPLICATION_SCRAMBLE)
                            sAppValue = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedAppValue, APPLICATION_SCRAMBLE)
                            ' New Version throws when the decrypted value is not a dotted numeric
                            ' version string.
                            oVersions.Add(sAppKey, New Version(sAppValue))
                            Console.Out.Write("   Version found : " & sAppKey & vbCrLf)
                        End If
                    End If
                Next

            End If
        End If

        If useWebLicenseApplication Then
            ' Added after the settings entries; a key equal to one already loaded makes
            ' Hashtable.Add throw.
            oLicenseApplications.Add(webApplicationKey, webApplicationValue)
        End If
        iMaxSkips = ACTIVATION_MAXSKIP_DEFAULT
        ' Only the MaxNumberOfSkips entry is read, and the loop stops at the first one found. CInt
        ' throws when its decrypted value is not numeric.
        If oSettings.ContainsItemGroup(Enumerations.SettingsBlockType.SystemBlock, "Applications", "Options") Then
            Dim OptionsGroup As Settings.ItemGroup = oSettings.GetItemGroup(Enumerations.SettingsBlockType.SystemBlock, "Applications", "Options")
            Dim sKey As String
            Dim cOptionItem As Settings.Item
            Dim OptionGroup As Settings.ItemGroup
            Dim sCryptedOptionKey As String
            Dim sCryptedOptionValue As String
            Dim sOptionKey As String
            Dim sOptionValue As String

            For Each sKey In OptionsGroup.ItemKeys
                cOptionItem = OptionsGroup.GetItem(sKey, False)
                If TypeOf cOptionItem Is Settings.ItemGroup Then
                    OptionGroup = cOptionItem
                    If OptionGroup.ContainsStringItem("1") And OptionGroup.ContainsStringItem("2") Then
                        sCryptedOptionKey = OptionGroup.GetStringItem("1").value
                        sCryptedOptionValue = OptionGroup.GetStringItem("2").value
                        sOptionKey = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedOptionKey, APPLICATION_SCRAMBLE)
                        sOptionValue = Utilities.Crypto.Decrypt_SHA1_256_Universal(sCryptedOptionValue, APPLICATION_SCRAMBLE)
                        If sOptionKey = "MaxNumberOfSkips" Then
                            iMaxSkips = CInt(sOptionValue)
                            Console.Out.Write("Max skips override found" & vbCrLf)
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' Skips start at the maximum; SetSkipsLeftFromString can change them later.
        iSkipsLeft = iMaxSkips
        Console.Out.Write("Max skips = " & iMaxSkips & vbCrLf)

        ' Either an empty holder or an empty key ends construction with an invalid license, before
        ' any decoding takes place.
        If Me.LicenseHolder = "" Or Me.LicenseKey = "" Then
            Console.Out.Write("License holder, key or both empty" & vbCrLf)
            eLicenseType = Enumerations.LicenseType.Invalid
            eRestriction = Enumerations.LicenseRestrictionType.Invalid
            Return
        End If

        ' Empty when no loaded application key validates this holder and key pair.
        sApplicationLicenseName = GetLicenseApplicationName(Me.LicenseKey, Me.LicenseHolder)
        If sApplicationLicenseName = "" Then
            Console.Out.Write("Unknown application" & vbCrLf)
            eLicenseType = Enumerations.LicenseType.Invalid
            eRestriction = Enumerations.LicenseRestrictionType.Invalid
            Return
        End If

        Console.Out.Write("Application name = " & sApplicationLicenseName & vbCrLf)
        Dim oAppEntry As DictionaryEntry
        Dim oVerEntry As DictionaryEntry

        ' Get application license key from application license name
        Dim m_enum As IDictionaryEnumerator = oLicenseApplications.GetEnumerator
        While m_enum.MoveNext
            oAppEntry = m_enum.Current()
            If oAppEntry.Value = ApplicationLicenseName Then
                sApplicationLicenseKey = CStr(oAppEntry.Key)
                Exit While
            End If
        End While

        Console.Out.Write("Getting license status" & vbCrLf)
        ' Runs before GetLicenseStatus, so type, restriction and options are already decoded when
        ' Settings.Helper inspects this object and when IsValid is read below.
        ValidateLicenseCode()
        eLicenseStatus = Settings.Helper.GetLicenseStatus(Me)
        Console.Out.Write("License status = " & eLicenseStatus.ToString & vbCrLf)
        Select Case eLicenseStatus
            ' Both cases need a valid decoded code. DoesNotExist keeps the freshly decoded values,
            ' with today as start date. Exists loads the stored license and its extensions over
            ' those values.
            Case LicenseStatus.Exists, LicenseStatus.DoesNotExist
                If Not IsValid Then
                    Console.Out.Write("Invalid license" & vbCrLf)
                    Return
                End If
                Console.Out.Write("License OK" & vbCrLf)
                If eLicenseStatus = LicenseStatus.DoesNotExist Then
                Else
                    Console.Out.Write("Getting existing license" & vbCrLf)
                    Settings.Helper.GetLicense(Me)
                    Settings.Helper.GetLicenseExtensions(Me)
                End If
            Case LicenseStatus.TamperedWith
                Console.Out.Write("License is tampered with" & vbCrLf)
                SetIsTamperedWith()
            Case LicenseStatus.Unknown, LicenseStatus.ErrorEvaluatingStatus
                Console.Out.Write("License is invalid" & vbCrLf)
                eLicenseType = Enumerations.LicenseType.Invalid
                eRestriction = Enumerations.LicenseRestrictionType.Invalid
        End Select

    End Sub

#End Region


#Region " Properties "

    ''' <summary>
    ''' Invalid as soon as either the type or the restriction is Invalid.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            If LicenseType = Enumerations.LicenseType.Invalid Or Restriction = Enumerations.LicenseRestrictionType.Invalid Then
                Return False
            Else
                Return True
            End If


        End Get
    End Property

    ''' <summary>
    ''' Day-based restrictions compare the date alone, so the license stays unexpired through the
    ''' whole expiration day. Start-count licenses expire at zero starts left, and every other
    ''' restriction never expires.
    ''' </summary>
    Public ReadOnly Property IsExpired() As Boolean
        Get
            If Restriction = Enumerations.LicenseRestrictionType.NumberOfDays Or Restriction = Enumerations.LicenseRestrictionType.UntilDate Then
                If Now.Date <= ExpirationDate Then
                    Return False
                Else
                    Return True
                End If
            ElseIf Restriction = Enumerations.LicenseRestrictionType.NumberOfStarts Then
                If iStartsLeft = 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsTamperedWith() As Boolean
        Get
            Return bTamperedWith
        End Get

    End Property

    Public ReadOnly Property IsSkipped() As Boolean
        Get
            Return bActivationSkipped
        End Get
    End Property

    ''' <summary>
    ''' None, UntilDate, NumberOfDays and NumberOfStarts licenses need activation unless option 15
    ''' is set in the license rights. Any other restriction, Invalid included, needs none.
    ''' GetLicenseOption is used here because GetOption itself reads RequiresActivation and would
    ''' recurse.
    ''' </summary>
    Public ReadOnly Property RequiresActivation() As Boolean
        Get
            Select Case Me.Restriction
                Case Enumerations.LicenseRestrictionType.None, Enumerations.LicenseRestrictionType.UntilDate, _
                    Enumerations.LicenseRestrictionType.NumberOfDays, Enumerations.LicenseRestrictionType.NumberOfStarts
                    If GetLicenseOption(15) Then
                        Return False
                    Else
                        Return True
                    End If
                Case Else
                    Return False
            End Select
        End Get
    End Property

#Region " ApplicationInfo Requests  "
    Public ReadOnly Property LicenseHolder() As String
        Get
            Return sLicenseHolder
        End Get
    End Property

    Public ReadOnly Property LicenseKey() As String
        Get
            Return sLicenseKey
        End Get
    End Property

    Public ReadOnly Property LicenseType() As Enumerations.LicenseType
        Get
            Return eLicenseType
        End Get
    End Property

    Public ReadOnly Property Restriction() As Enumerations.LicenseRestrictionType
        Get
            Return eRestriction
        End Get
    End Property

    Public ReadOnly Property ApplicationName() As String
        Get
            Return sApplicationName
        End Get
    End Property

    Public ReadOnly Property ApplicationVersion() As Version
        Get
            Return oApplicationVersion
        End Get
    End Property

    Public ReadOnly Property HostApplicationName() As String
        Get
            Return sHostApplicationName
        End Get
    End Property

    Public ReadOnly Property HostApplicationVersion() As String
        Get
            Return sHostApplicationVersion
        End Get
    End Property

    Public ReadOnly Property HostApplicationKey() As String
        Get
            Return sHostApplicationKey
        End Get
    End Property

    ''' <summary>
    ''' Stored for callers; nothing in this class reads it.
    ''' </summary>
    Public Property BundleLevel() As Boolean
        Get
            Return bBundleLevel
        End Get
        Set(ByVal value As Boolean)
            bBundleLevel = value
        End Set
    End Property

    Public ReadOnly Property ApplicationLicenseName() As String
        'with web applications returns licensed application

        Get
            Return sApplicationLicenseName
        End Get
    End Property

    Private ReadOnly Property ApplicationLicenseKey() As String
        'With web applications returns licensed application
        Get
            Return sApplicationLicenseKey
        End Get
    End Property

    Public ReadOnly Property LicenseVersion() As Version
        'Returns licensed version
        Get
            Return oLicenseVersion
        End Get
    End Property

    Public ReadOnly Property Activation() As ActivationInfo
        Get
            Return oActivation
        End Get
    End Property
#End Region

    Public ReadOnly Property LicenseStartDate() As Date
        Get
            Return dStartDate
        End Get
    End Property

    ''' <summary>
    ''' Formats the start date as year:MM:dd, with month and day padded to two digits, the layout
    ''' SetLicenseStartDateFromString reads back by position.
    ''' </summary>
    Friend ReadOnly Property LicenseStartDateAsString() As String
        Get
            Return dStartDate.Year.ToString & ":" & dStartDate.Month.ToString.PadLeft(2, CChar("0")) & ":" & dStartDate.Day.ToString.PadLeft(2, CChar("0"))
        End Get
    End Property

    ''' <summary>
    ''' For NumberOfDays the expiry is computed, so a 30-day license started today expires 30 days
    ''' from today. Other restrictions return the stored date.
    ''' </summary>
    Public ReadOnly Property ExpirationDate() As Date
        Get
            If Restriction = Enumerations.LicenseRestrictionType.NumberOfDays Then
                Return LicenseStartDate.AddDays(iDays)
            Else
                Return dExpirationDate
            End If
        End Get
    End Property

    Public ReadOnly Property LicenseDays() As Integer
        Get
            Return iDays
        End Get
    End Property

    ''' <summary>
    ''' TimeSpan.Days truncates toward zero and Date.Now includes the time of day. At 18:00 on the
    ''' day before expiry the span is 6 hours, giving 0, and the value turns negative once expiry
    ''' has passed.
    ''' </summary>
    Public ReadOnly Property DaysLeft() As Integer
        Get
            Dim sp As TimeSpan
            sp = ExpirationDate.Subtract(Date.Now)
            Return sp.Days
        End Get
    End Property

    Public ReadOnly Property LicenseStarts() As Integer
        Get
            Return iStarts
        End Get
    End Property

    ''' <summary>
    ''' Any restriction other than NumberOfStarts reports 0, so StartUsed never decrements those
    ''' licenses.
    ''' </summary>
    Public ReadOnly Property StartsLeft() As Integer
        Get
            If Restriction = Enumerations.LicenseRestrictionType.NumberOfStarts Then
                Return iStartsLeft
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Zero becomes an empty string rather than "0".
    ''' </summary>
    Friend ReadOnly Property StartsLeftAsString() As String
        Get
            If StartsLeft = 0 Then
                Return ""
            Else
                Return StartsLeft.ToString
            End If
        End Get
    End Property

    Public ReadOnly Property MaxSkips() As Integer
        Get
            If LicenseType = Enumerations.LicenseType.Free Then
                Return 0
            Else

                Return iMaxSkips
            End If
        End Get
    End Property

    ''' <summary>
    ''' Free or expired licenses report none left, though iSkipsLeft itself is not changed.
    ''' </summary>
    Public ReadOnly Property SkipsLeft() As Integer
        Get
            If LicenseType = Enumerations.LicenseType.Free Then
                Return 0
            ElseIf IsExpired Then
                Return 0
            Else
                Return iSkipsLeft
            End If
        End Get
    End Property

    Friend ReadOnly Property SkipsLeftAsString() As String
        Get
            If SkipsLeft = 0 Then
                Return ""
            Else
                Return SkipsLeft.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the base address from the Activation settings section, adds a trailing slash when it
    ''' is missing, then appends the service path. An absent setting gives an empty string.
    ''' </summary>
    Public Shared ReadOnly Property ActivationWSUrl() As String
        Get
            Dim sUrl As String
            Dim oItem As Settings.StringItem

            oItem = Settings.Root.Create().GetStringItem(INI_SECTION_ACTIVATION, INI_KEY_WEBSERVICEURL)
            If oItem Is Nothing Then
                Return ""
            Else
                sUrl = oItem.value
                If Not sUrl.EndsWith("/") Then
                    sUrl = sUrl & "/"
                End If
                sUrl = sUrl & "WS/Activate.asmx?wsdl"
                Return sUrl
            End If
        End Get
    End Property


#End Region

#Region " Public Functions "

    ''' <summary>
    ''' IndexerName gives this default property the name ModuleVersion for languages that see it as
    ''' an indexer. Null, empty or unknown keys return Nothing.
    ''' </summary>
    <System.Runtime.CompilerServices.IndexerName("ModuleVersion")> _
    Default Public ReadOnly Property ModuleVersion(ByVal Key As String) As Version
        Get
            If Key Is Nothing Then
                Return Nothing
            ElseIf Key = "" Then
                Return Nothing
            ElseIf oVersions.ContainsKey(Key) Then
                Return CType(oVersions(Key), Version)
            Else
                Return Nothing
            End If
        End Get

    End Property


    Public ReadOnly Property Extensions() As ExtensionLicenseInfoCollection
        Get
            Return _Extensions
        End Get
    End Property
    ''' <summary>
    ''' Stored for callers; the license decoding does not use these values.
    ''' </summary>
    Public Sub SetApplicationInfo(ByVal ApplicationName As String, ByVal ApplicationVersion As Version)
        sApplicationName = ApplicationName
        oApplicationVersion = ApplicationVersion
    End Sub
    Public Sub SetApplicationInfo(ByVal ApplicationName As String, ByVal ApplicationVersion As Version, _
            ByVal HostApplicationName As String, ByVal HostApplicationVersion As String)

        sApplicationName = ApplicationName
        oApplicationVersion = ApplicationVersion
        sHostApplicationName = HostApplicationName
        sHostApplicationVersion = HostApplicationVersion
    End Sub

    ''' <summary>
    ''' A key validates when PalautaLisenssinOikeudet, run with ApplicationKey as KaannosAvain,
    ''' returns anything other than -1.
    ''' </summary>
    Private Function LicenseCodeIsValid(ByVal LicenseKey As String, ByVal LicenseHolder As String, ByVal ApplicationKey As String) As Boolean
        Dim oBaseLicense As New Utilities.Legacy.ValreNor

        oBaseLicense.KaannosAvain = ApplicationKey
        If oBaseLicense.PalautaLisenssinOikeudet(LicenseKey, LicenseHolder) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A result of -1 leaves all decoded state untouched. iLicenseOptionSum is set before the
    ''' restriction info is read, so right-number queries work even if that step fails. The local
    ''' iDays shadows the field, hence Me.iDays below.
    ''' </summary>
    Private Sub ValidateLicenseCode()
        Dim lRights As Long
        Dim oBaseLicense As Utilities.Legacy.ValreNor = New Utilities.Legacy.ValreNor

        oBaseLicense.KaannosAvain = ApplicationLicenseKey
        lRights = oBaseLicense.PalautaLisenssinOikeudet(LicenseKey, LicenseHolder)

        If lRights = -1 Then
            Return
        End If
        Dim iRestriction As Integer
        Dim vVariable As Object = Nothing
        Dim iDays As Integer
        iLicenseOptionSum = CInt(lRights)
        If Not oBaseLicense.ReturnRestrictionInfoFromCode(LicenseKey, iRestriction, vVariable, iDays) Then
            Return
        Else
            eLicenseType = ReturnLicenseType(lRights)
            oLicenseOptions = ReturnLicenseOptions(lRights)
            ' Start date defaults to today; SetLicenseStartDateFromString can replace it with a
            ' stored date.
            dStartDate = Today

            ' Restriction codes: 0 is none, 1 runs until a date taken from vVariable, 2 a number
            ' of days, and 3 a number of starts whose count arrives in iDays. Any other code
            ' leaves eRestriction unchanged.
            Select Case iRestriction
                Case 0
                    eRestriction = Enumerations.LicenseRestrictionType.None
                    Return
                Case 2
                    eRestriction = Enumerations.LicenseRestrictionType.NumberOfDays
                    Me.iDays = iDays
                Case 3
                    eRestriction = Enumerations.LicenseRestrictionType.NumberOfStarts
                    iStarts = iDays
                    iStartsLeft = iStarts
                    Return
                Case 1
                    eRestriction = Enumerations.LicenseRestrictionType.UntilDate
                    dExpirationDate = Utilities.Legacy.Yle.YLEFormatD(vVariable)
            End Select


        End If


    End Sub

    ''' <summary>
    ''' Bits are tested in this order and the first one set wins, so rights 3 (Free plus Commercial)
    ''' give Free. No type bit at all gives Invalid.
    ''' </summary>
    Private Function ReturnLicenseType(ByVal vRights As Long) As Enumerations.LicenseType
        If (vRights And LicenseRights.Free) <> 0 Then
            Return Enumerations.LicenseType.Free
        ElseIf (vRights And LicenseRights.Commercial) <> 0 Then
            Return Enumerations.LicenseType.Commercial
        ElseIf (vRights And LicenseRights.Evaluation) <> 0 Then
            Return Enumerations.LicenseType.Evaluation
        ElseIf (vRights And LicenseRights.Developer) <> 0 Then
            Return Enumerations.LicenseType.Developer

        ElseIf (vRights And LicenseRights.NFR) <> 0 Then
            Return Enumerations.LicenseType.NFR
        Else
            Return Enumerations.LicenseType.Invalid
        End If
    End Function

    ''' <summary>
    ''' Tries each application key in the Hashtable's enumeration order, which the Hashtable does
    ''' not fix, and returns the name of the first key that validates. Returns empty when none does.
    ''' </summary>
    Private Function GetLicenseApplicationName(ByVal LicenseKey As String, ByVal LicenseHolder As String) As String
        Dim oDe As DictionaryEntry
        Dim m_enum As IDictionaryEnumerator = oLicenseApplications.GetEnumerator

        While m_enum.MoveNext
            oDe = m_enum.Current()
            If LicenseCodeIsValid(LicenseKey, LicenseHolder, CStr(oDe.Key)) Then
                Return CStr(oDe.Value)
            End If
        End While
        Return ""
    End Function


    ''' <summary>
    ''' Always yields all 16 indexes. Rights 258 (Commercial 2 plus 256) give index 4 True and the
    ''' other fifteen False.
    ''' </summary>
    Private Function ReturnLicenseOptions(ByVal vRights As Long) As Hashtable
        Dim oOptions As New Hashtable
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option1) <> 0, 1)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option2) <> 0, 2)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option3) <> 0, 3)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option4) <> 0, 4)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option5) <> 0, 5)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option6) <> 0, 6)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option7) <> 0, 7)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option8) <> 0, 8)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option9) <> 0, 9)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option10) <> 0, 10)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option11) <> 0, 11)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option12) <> 0, 12)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option13) <> 0, 13)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option14) <> 0, 14)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option15) <> 0, 15)
        SetOptionToHashTable(oOptions, (vRights And LicenseRights.Option16) <> 0, 16)

        Return oOptions

    End Function

    ''' <summary>
    ''' Hashtable.Add throws on a repeated index; ReturnLicenseOptions adds each index once to a
    ''' fresh table.
    ''' </summary>
    Private Sub SetOptionToHashTable(ByRef vHashTable As Hashtable, ByVal vIsOn As Boolean, ByVal vIndex As Integer)
        vHashTable.Add(vIndex, vIsOn)
    End Sub

    ''' <summary>
    ''' AndAlso runs GetActivationStatus only when activation is required. On a match it calls
    ''' SetActivatedOptions before returning Activated, so the activated table is current when read.
    ''' Any other case, including a required but missing activation, reads the license rights.
    ''' </summary>
    Public Function GetOption(ByVal Index As Integer) As Boolean
        If RequiresActivation AndAlso GetActivationStatus() = ActivationStatus.Activated Then
            Return GetActivatedLicenseOption(Index)
        Else
            Return GetLicenseOption(Index)
        End If
    End Function
    ''' <summary>
    ''' Indexes outside 1 to 16 give False.
    ''' </summary>
    Public Function GetLicenseOption(ByVal Index As Integer) As Boolean
        If oLicenseOptions.ContainsKey(Index) Then
            Return CBool(oLicenseOptions.Item(Index))
        Else
            Return False
        End If

    End Function

    Public Function GetActivatedLicenseOption(ByVal Index As Integer) As Boolean
        If oActivatedLicenseOptions.ContainsKey(Index) Then
            Return CBool(oActivatedLicenseOptions.Item(Index))
        Else
            Return False
        End If

    End Function

#Region "Right related"

    ''' <summary>
    ''' vRight is a bit value, not an index, so 256 tests Option4. A combined value is True when any
    ''' of its bits is set.
    ''' </summary>
    Public Function GetLicenseOptionByRightNumber(ByVal vRight As Integer) As Boolean

        If (iLicenseOptionSum And vRight) <> 0 Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Only an exact single type bit matches; a combined value such as 3 gives False.
    ''' </summary>
    Public Function IsLicenseTypeOptionByRightNumber(ByVal vRight As Integer) As Boolean

        Select Case vRight
            Case LicenseRights.Free, LicenseRights.Commercial, LicenseRights.Evaluation, LicenseRights.NFR, LicenseRights.Developer
                Return True
            Case Else
                Return False
        End Select


    End Function

    Public Function IsActivationRequiredForOptionByRightNumber(ByVal vRight As Integer) As Boolean

        Select Case vRight
            Case LicenseRights.Option16
                Return True
            Case Else
                Return False
        End Select


    End Function

    ''' <summary>
    ''' Forcing type and restriction to Invalid makes IsValid return False.
    ''' </summary>
    Friend Sub SetIsTamperedWith()
        bTamperedWith = True
        eLicenseType = Enumerations.LicenseType.Invalid
        eRestriction = Enumerations.LicenseRestrictionType.Invalid
    End Sub

    ''' <summary>
    ''' Consumes one start: with 3 left it returns True and leaves 2. At 0, or for any restriction
    ''' other than NumberOfStarts, it returns False and changes nothing.
    ''' </summary>
    Public Function StartUsed() As Boolean
        If StartsLeft = 0 Then
            Return False
        Else
            iStartsLeft -= 1
            Return True
        End If
    End Function


#End Region

#End Region

#Region " Friend Functions "

    ''' <summary>
    ''' CInt fails on empty or non-numeric text, so callers must pass digits.
    ''' </summary>
    Friend Sub SetStartsLeftFromString(ByVal StartsLeft As String)
        iStartsLeft = CInt(StartsLeft)
    End Sub
    ''' <summary>
    ''' Reads the year from characters 0 to 3, the month from 5 and 6, and the day from 8 and 9; the
    ''' characters at 4 and 7 are not checked. A shorter string makes Substring throw, and an
    ''' impossible month or day makes New Date throw.
    ''' </summary>
    Friend Sub SetLicenseStartDateFromString(ByVal DateString As String)
        Dim iYear As Integer
        Dim iMonth As Integer
        Dim iDay As Integer
        iYear = CInt(DateString.Substring(0, 4))
        iMonth = CInt(DateString.Substring(5, 2))
        iDay = CInt(DateString.Substring(8, 2))
        dStartDate = New Date(iYear, iMonth, iDay)
    End Sub

    ''' <summary>
    ''' Only a single option bit maps: 256 gives 4. Type bits, combined values and anything else
    ''' give -1.
    ''' </summary>
    Public Shared Function GetOptionIndexFromRightNumber(ByVal RightNumber As Long) As Integer
        Select Case RightNumber
            Case LicenseRights.Option1
                Return 1
            Case LicenseRights.Option2
                Return 2
            Case LicenseRights.Option3
                Return 3
            Case LicenseRights.Option4
                Return 4
            Case LicenseRights.Option5
                Return 5
            Case LicenseRights.Option6
                Return 6
            Case LicenseRights.Option7
                Return 7
            Case LicenseRights.Option8
                Return 8
            Case LicenseRights.Option9
                Return 9
            Case LicenseRights.Option10
                Return 10
            Case LicenseRights.Option11
                Return 11
            Case LicenseRights.Option12
                Return 12
            Case LicenseRights.Option13
                Return 13
            Case LicenseRights.Option14
                Return 14
            Case LicenseRights.Option15
                Return 15
            Case LicenseRights.Option16
                Return 16
            Case Else
                Return -1
        End Select

    End Function
#End Region

#Region " Activation Functions "

    ''' <summary>
    ''' Compares against the code LaskeAktivointiKoodi computes from the key. A mismatch blocks the
    ''' calling thread for one second before returning False.
    ''' </summary>
    Public Shared Function CheckActivationCode(ByVal ActivationCode As String, ByVal ActivationKey As String) As Boolean

        Dim sCalculatedCode As String

        sCalculatedCode = Configuration.Activation.LaskeAktivointiKoodi(ActivationKey)
        If ActivationCode = sCalculatedCode Then
            Return True
        Else
            Threading.Thread.Sleep(1000)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns empty unless Key equals the fixed string. Otherwise it returns the code expected for
    ''' the stored activation key.
    ''' </summary>
    Public ReadOnly Property CalculatedActivationCode(ByVal Key As String) As String
        Get
            If Key <> "ACTIVATION_MASTER_KEY_PLACEHOLDER" Then Return ""
            Return Configuration.Activation.LaskeAktivointiKoodi(Me.Activation.ActivationKey)
        End Get

    End Property

    ''' <summary>
    ''' Checks run in order: no key gives NotActivated, a key without a code gives
    ''' ActivationRequested, and a mismatch gives InvalidActivation. Only the matching path calls
    ''' SetActivatedOptions, so this call refreshes the activated option tables as a side effect.
    ''' </summary>
    Public Function GetActivationStatus() As ActivationStatus
        Dim oStatus As ActivationStatus = ActivationStatus.NotActivated

        If Me.Activation.ActivationKey.Trim = "" Then
            Return ActivationStatus.NotActivated
        ElseIf Me.Activation.ActivationCode.Trim = "" Then
            Return ActivationStatus.ActivationRequested
        ElseIf CheckActivationCode(Me.Activation.ActivationCode, Me.Activation.ActivationKey) = False Then
            Return ActivationStatus.InvalidActivation
        Else
            SetActivatedOptions()
            Return ActivationStatus.Activated
        End If
    End Function

    ''' <summary>
    ''' Delegates to CalculateType1ActivationCode, passing this license's holder.
    ''' </summary>
    Public Function CalculateActivationKey(ByVal vEmail As String, ByVal vRights As Integer, ByVal vDriveSerialNumber As String) As String
        Return Configuration.Activation.CalculateType1ActivationCode(LicenseHolder, vEmail, vRights, vDriveSerialNumber)
    End Function

    Friend Sub SetSkipsLeftFromString(ByVal SkipsLeft As String)
        iSkipsLeft = CInt(SkipsLeft)
    End Sub

    ''' <summary>
    ''' Reads iActivatedOptionSum, which stays 0 until SetActivatedOptions has run.
    ''' </summary>
    Public Function GetActivatedOptionByRightNumber(ByVal vRight As Integer) As Boolean

        If (iActivatedOptionSum And vRight) <> 0 Then
            Return True
        Else
            Return False
        End If


    End Function


    ''' <summary>
    ''' Decodes the stored activation key's rights on every call, whether or not a matching code
    ''' exists. An empty key counts as no rights.
    ''' </summary>
    Public Function GetRequestedActivationOptionByRightNumber(ByVal vRight As Integer) As Boolean
        Dim vActiationOptionSum As Integer


        If Me.Activation.ActivationKey = "" Then
            vActiationOptionSum = 0
        Else
            vActiationOptionSum = CInt(Configuration.Activation.ReturnActivationRights(Me.Activation.ActivationKey))
        End If

        If (vActiationOptionSum And vRight) <> 0 Then
            Return True
        Else
            Return False
        End If


    End Function


    ''' <summary>
    ''' Records the key and user details, then returns whatever Settings.Helper.SetLicense reports.
    ''' </summary>
    Public Function StoreActivationRequest(ByVal ActivationKey As String, ByVal UserOrganization As String, ByVal UserName As String, ByVal UserEmail As String) As Boolean

        With Me.Activation
            .ActivationKey = ActivationKey
            .UserOrganization = UserOrganization
            .UserName = UserName
            .UserEmail = UserEmail
        End With
        Return Settings.Helper.SetLicense(Me)

    End Function

    ''' <summary>
    ''' Stores the code and recomputes the options without calling CheckActivationCode;
    ''' GetActivationStatus judges the code when it is read.
    ''' </summary>
    Public Sub StoreActivation(ByVal ActivationCode As String)

        Me.Activation.ActivationCode = ActivationCode
        SetActivatedOptions()
        Settings.Helper.SetLicense(Me)
    End Sub

    ''' <summary>
    ''' An empty activation key gives rights 0, leaving all 16 activated options False.
    ''' </summary>
    Public Sub SetActivatedOptions()
        Dim iActivationOptionSum As Integer


        If Me.Activation.ActivationKey = "" Then
            iActivationOptionSum = 0
        Else
            iActivationOptionSum = CInt(Configuration.Activation.ReturnActivationRights(Me.Activation.ActivationKey))
        End If
        iActivatedOptionSum = iActivationOptionSum
        oActivatedLicenseOptions = ReturnLicenseOptions(iActivationOptionSum)


    End Sub

    ''' <summary>
    ''' Sets all five activation fields and persists nothing.
    ''' </summary>
    Friend Sub SetActivationInfo(ByVal ActivationKey As String, ByVal ActivationCode As String, ByVal UserOrganization As String, ByVal UserName As String, ByVal UserEmail As String)

        With Me.Activation
            .ActivationKey = ActivationKey
            .ActivationCode = ActivationCode
            .UserOrganization = UserOrganization
            .UserName = UserName
            .UserEmail = UserEmail
        End With

    End Sub

    ''' <summary>
    ''' Reads iSkipsLeft directly rather than SkipsLeft, so neither a Free type nor expiry blocks a
    ''' skip here. Each successful skip lowers the count by one and sets IsSkipped for the life of
    ''' this object.
    ''' </summary>
    Public Function ActivationSkipped() As Boolean
        If iSkipsLeft = 0 Then
            Return False
        Else
            iSkipsLeft -= 1
            bActivationSkipped = True
            Return True
        End If
    End Function
#End Region



  End Class
End Namespace
