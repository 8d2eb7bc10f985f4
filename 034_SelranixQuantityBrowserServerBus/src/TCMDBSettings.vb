''' <summary>
''' Reads application settings rows from the YleSettings table of the data database, keyed by a
''' TCMSection and TCMKey pair, and exposes selected ones as typed read-only properties.
''' GetSettingsValue opens its own connection on each call and chooses the NumberValue or
''' StringValue column from the type of the default. The shared ReturnStringSettingValue works on a
''' caller's connection and reports errors in its result instead of throwing. The master user
''' password, license key and license holder are stored encrypted and decrypted on each read: the
''' password with the key passed to the constructor, and the license values with a key built from
''' server and database names.
''' </summary>
Public Class TCMDBSettings
    Implements IDisposable

    Private proDataDB As Talnotec.AppFramework.SBAppDataDB
    Private prDBSettingsCryptKey As String
    ''' <summary>
    ''' Key names for the properties below; those properties repeat these strings as literals rather
    ''' than using the constants, so both must change together.
    ''' </summary>
    Public Class clsBConstKey
        Public Const VMY_ILINKLICENSEQUANTITY = "iLinkProjectLicense"
        Public Const VMY_USEPROJECTLEVELRIGHTSINCC = "HankekohtainenSuojaus"
        Public Const VMY_PublishToCCWithAddRights = "PublishToCCWithAddRights"
        Public Const VMY_ChangeTitleComponents = "ChangeTitleComponents"
        Public Const VMY_V10EmployerExpenseCostGroupCode = "V10EmployerExpenseCostGroupCode"
        Public Const VMY_EmployerExpenseCostHeaderText = "EmployerExpenseCostHeaderText"
    End Class

    Public Const VMY_ALLPROGRAMS = "All_Programs"
    Public Const VMY_PRODUCTION = "TCM Production"
    Private Const VMY_SETTINGS_TAULU = "YleSettings"

    Private Const VMY_SETTINGS_KEY = "TCMKey"
    Private Const VMY_SETTINGS_SECTION = "TCMSection"
    Private Const VMY_LICENSEKEY_SECTION As String = "LicenseKey"
    Private Const VMY_LICENSEHOLDER_SECTION As String = "LicenseHolder"

    Public Sub New(ByVal voDataDB As Talnotec.AppFramework.SBAppDataDB, _
                   ByVal vDBSettingsCryptKey As String)
        proDataDB = voDataDB
        prDBSettingsCryptKey = vDBSettingsCryptKey
    End Sub

    ''' <summary>
    ''' The column read depends on the runtime type of vDefault: Integer, Long, Double and Boolean
    ''' read NumberValue through the matching SBFormat converter, and anything else reads
    ''' StringValue. A String call with vDefault Nothing fails every TypeOf test and reads
    ''' StringValue. Example: GetSettingsValue(Of Integer)(section, key, 0) returns 0 when no row
    ''' matches, and 7 when the row's NumberValue converts to 7.
    ''' </summary>
    Public Function GetSettingsValue(Of MyType)(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As MyType) As MyType
        Dim lcResult As Object = Nothing
        Dim loSQL As New Text.StringBuilder
        Dim loReader As SqlClient.SqlDataReader
        Using loConnection As SqlClient.SqlConnection = proDataDB.CreateConnection(True)
            loSQL.Append(" SELECT StringValue, NumberValue FROM YleSettings")
            loSQL.Append(" WHERE TCMSection = " & talnotec.Common.Bus.SBFormat.BusToSQL_S_DB(vSection))
            loSQL.Append(" AND TCMKey = " & talnotec.Common.Bus.SBFormat.BusToSQL_S_DB(vKey))
            ' An error from FillDataReader is thrown as an Exception carrying the SBErr text, so
            ' callers of the properties get an exception, not the default, when the query itself
            ' fails.
            Using loFctResult As talnotec.Common.Bus.SBFunctionResult(Of SqlClient.SqlDataReader) = talnotec.db.SBDB.FillDataReader(loSQL.ToString, loConnection)
                If Not loFctResult.HasError Then
                    loReader = loFctResult.ReturnValue
                    If Not IsNothing(loReader) Then
                        If loReader.Read Then
                            If TypeOf vDefault Is Integer Then
                                lcResult = talnotec.Common.Bus.SBFormat.RecoToBus_Int(loReader("NumberValue"))
                            ElseIf TypeOf vDefault Is Long Then
                                lcResult = talnotec.Common.Bus.SBFormat.RecoToBus_Long(loReader("NumberValue"))
                            ElseIf TypeOf vDefault Is Double Then
                                lcResult = talnotec.Common.Bus.SBFormat.RecoToBus_Dbl(loReader("NumberValue"))
                            ElseIf TypeOf vDefault Is Boolean Then
                                lcResult = talnotec.Common.Bus.SBFormat.RecoToBus_TF(loReader("NumberValue"))
                            Else
                                lcResult = loReader("StringValue")
                            End If
                            ' The row exists but SBYle.YLEOnkoArvoTyhjaTaiNull is true for its
                            ' value, so the default is used just as for a missing row.
                            If talnotec.Common.Bus.SBYle.YLEOnkoArvoTyhjaTaiNull(lcResult) Then
                                lcResult = vDefault
                            End If
                        Else
                            lcResult = vDefault
                        End If
                        loReader.Close()
                    Else
                        lcResult = vDefault
                    End If
                    loReader = Nothing
                Else
                    Throw New Exception(loFctResult.SBErr.ToString)
                End If
            End Using
        End Using
        loSQL = Nothing
        Return lcResult
    End Function

    ''' <summary>
    ''' Unlike GetSettingsValue, this runs on a connection supplied and owned by the caller, reads
    ''' only StringValue, and returns a query error in the reply instead of throwing. A value for
    ''' which SBYle.YLEOnkoArvoTyhjaTaiNull is true gives vDefault.
    ''' </summary>
    Public Shared Function ReturnStringSettingValue(ByVal vSection As String, ByVal vKey As String, ByVal vDefault As String, ByVal voConnection As SqlClient.SqlConnection) As talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim loReply As New talnotec.Common.Bus.SBFunctionResult(Of String)
        Dim loSQL As New Text.StringBuilder
        loSQL.Append(" SELECT StringValue FROM YleSettings")
        loSQL.Append(" WHERE TCMSection = " & talnotec.Common.Bus.SBFormat.BusToSQL_S_DB(vSection))
        loSQL.Append(" AND TCMKey = " & talnotec.Common.Bus.SBFormat.BusToSQL_S_DB(vKey))
        Dim loFctResult As talnotec.Common.Bus.SBFunctionResult(Of Object) = talnotec.db.SBDB.ReadOneValueFromDBWithQuery(loSQL.ToString, voConnection)
        If Not loFctResult.HasError Then
            If talnotec.Common.Bus.SBYle.YLEOnkoArvoTyhjaTaiNull(loFctResult.ReturnValue) Then
                loReply.ReturnValue = vDefault
            Else
                loReply.ReturnValue = talnotec.Common.Bus.SBFormat.RecoToBus_S(loFctResult.ReturnValue)
            End If
        Else
            loReply.SBErr.SetError(loFctResult.SBErr)
        End If
        loFctResult = Nothing
        Return loReply
    End Function

    Public ReadOnly Property GetUseProjectLevelRightInCC As Boolean
        Get
            Return GetSettingsValue(Of Boolean)(VMY_ALLPROGRAMS, "HankekohtainenSuojaus", False)
        End Get
    End Property

    Public ReadOnly Property GetChangeTitleComponents As Boolean
        Get
            Return GetSettingsValue(Of Boolean)(VMY_PRODUCTION, "ChangeTitleComponents", False)
        End Get
    End Property

    Public ReadOnly Property GetPublishToCCWithAddRights As Boolean
        Get
            Return GetSettingsValue(Of Boolean)(VMY_PRODUCTION, "PublishToCCWithAddRights", False)
        End Get
    End Property

    ''' <summary>
    ''' Values of zero or below come back as 0, so callers can treat 0 as not set: a stored -5
    ''' returns 0, and 12 returns 12.
    ''' </summary>
    Public ReadOnly Property GetV10EmployerExpenseCostGroupCodeSetting As Integer
        Get
            Dim llCostGroupCode As Integer = GetSettingsValue(Of Integer)(VMY_ALLPROGRAMS, "V10EmployerExpenseCostGroupCode", 0)
            If llCostGroupCode > 0 Then
                Return llCostGroupCode
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property GetEmployerExpenseCostHeaderText As String
        Get
            Return GetSettingsValue(Of String)(VMY_ALLPROGRAMS, "EmployerExpenseCostHeaderText", "Sos.kulut")
        End Get
    End Property

    ''' <summary>
    ''' Read by TCMDBRoles to open its admin connection; it falls back to the built-in user name
    ''' when the setting is missing or empty.
    ''' </summary>
    Public ReadOnly Property DBMasterUser() As String
        Get
            Return GetSettingsValue(Of String)(VMY_ALLPROGRAMS, "DBMasterUser", "GalteDor")
        End Get
    End Property

    ''' <summary>
    ''' Every read queries the settings table again and decrypts the stored value with the
    ''' constructor's crypt key through Common.TCMDBCrypt.
    ''' </summary>
    Public ReadOnly Property DBMasterUserPW() As String
        Get
            Dim loEnCrypter As New Common.TCMDBCrypt
            Dim lcEnCryptedSalasana As String
            lcEnCryptedSalasana = Me.GetSettingsValue(Of String)(VMY_ALLPROGRAMS, "DBMasterUserAccess", "ENCRYPTED_DEFAULT_PASSWORD_PLACEHOLDER")
            Return loEnCrypter.DeCrypt(lcEnCryptedSalasana, prDBSettingsCryptKey)
        End Get
    End Property

    ''' <summary>
    ''' A Default property, so an instance can be indexed as settings(server, database). It reads
    ''' the All_Programs row keyed by the LicenseKey constant and decrypts it with a key derived
    ''' from the server and database names. An empty stored value returns an empty string without
    ''' decrypting.
    ''' </summary>
    Default Public ReadOnly Property LicenseKey(ByVal vServer As String, ByVal vDatabase As String) As String
        Get
            Dim lcLicenseKey As String = ""
            Dim lcCryptKey As String = CreateCryptKey(vServer, vDatabase)
            Dim lcEncryptedLicenseKey As String = GetSettingsValue(Of String)(VMY_ALLPROGRAMS, VMY_LICENSEKEY_SECTION, "")
            If lcEncryptedLicenseKey.Length > 0 Then
                lcLicenseKey = talnotec.Common.Bus.SBCrypt.IB1300StringCrypt(lcEncryptedLicenseKey, lcCryptKey, talnotec.Common.Bus.SBCrypt.SBCryptModeEnum.mDeCrypt)
            End If
            Return lcLicenseKey
        End Get
    End Property

    ''' <summary>
    ''' Same flow as LicenseKey, reading the row keyed by the LicenseHolder constant.
    ''' </summary>
    Public ReadOnly Property LicenseHolder(ByVal vServer As String, ByVal vDatabase As String) As String
        Get
            Dim lcLicenseHolder As String = ""
            Dim lcCryptKey As String = CreateCryptKey(vServer, vDatabase)
            Dim lcEncryptedLicenseKey As String = GetSettingsValue(Of String)(VMY_ALLPROGRAMS, VMY_LICENSEHOLDER_SECTION, "")
            If lcEncryptedLicenseKey.Length > 0 Then
                lcLicenseHolder = talnotec.Common.Bus.SBCrypt.IB1300StringCrypt(lcEncryptedLicenseKey, lcCryptKey, talnotec.Common.Bus.SBCrypt.SBCryptModeEnum.mDeCrypt)
            End If
            Return lcLicenseHolder
        End Get
    End Property

    ''' <summary>
    ''' Plain concatenation with no separator: server SRV1 and database DB give SRV1DB, the same key
    ''' as server SRV and database 1DB.
    ''' </summary>
    Private Function CreateCryptKey(ByVal vServer As String, ByVal vDataBase As String) As String
        Return vServer & vDataBase
    End Function

#Region " IDisposable Support "
    'dispose

    ' Track whether Dispose has been called. 
    Private disposedValue As Boolean

    Private Sub TerminateTCMDBSettings()
        proDataDB = Nothing
    End Sub

    ''' <summary>
    ''' Only the data database reference is released. disposedValue is set on the first call, so
    ''' later calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose( _
        ByVal disposing As Boolean)
        If Not Me.disposedValue Then

            If disposing Then
                TerminateTCMDBSettings()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern. 
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
