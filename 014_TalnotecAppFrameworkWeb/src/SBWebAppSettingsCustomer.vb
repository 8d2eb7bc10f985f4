Imports Talnotec.Common.Bus

''' <summary>
''' A customer's settings, read from the customer's settings file (see
''' SBWebAppSettingsProgram.CustomerSettingsFileName). The file is the XML of
''' SBSettingsXMLIO: YleSettings rows of YleSection, YleKey, YleConfKey, StringValue and NumberValue,
''' here with section "Customer" and the customer code as YleConfKey.
''' </summary>
Public Class SBWebAppSettingsCustomer

    Public Const SETTINGS_SECTION As String = "Customer"

    ''' <summary>
    ''' Error -100010 when the customer has no settings file.
    ''' </summary>
    Public NewResult As New SBFunctionErrorResult

    Public ReadOnly Property CustomerCode As String
    ''' <summary>
    ''' SQL Server connection string with the tags |USER| and |PASSWORD|.
    ''' </summary>
    Public ReadOnly Property CustomerConnectionTemplate As String = ""
    ''' <summary>
    ''' Mask of the allowed SBAppDataDBAuthProperties.SBDBAuthMode values.
    ''' </summary>
    Public ReadOnly Property DBAuthModes As Integer
    Public ReadOnly Property UserIDStart As String = ""
    ''' <summary>
    ''' The login the program connects with for users that have no login of their own.
    ''' </summary>
    Public ReadOnly Property SBDBUser As String = ""
    Public ReadOnly Property SBDBUserPW As String = ""
    Public ReadOnly Property SMTPSenderEmail As String = ""
    Public ReadOnly Property SMTPSenderName As String = ""

    Public Sub New(ByVal voProgramSettings As SBWebAppSettingsProgram, ByVal vCustomerCode As String)
        _CustomerCode = RecoToBus_S(vCustomerCode)
        Try
            Dim lcFileName As String = voProgramSettings.CustomerSettingsFileName(_CustomerCode)
            If _CustomerCode.Length = 0 OrElse Not System.IO.File.Exists(lcFileName) Then
                NewResult.SBErr.SetError(-100010, "Invalid customer code")
                Exit Sub
            End If
            Using loSettings As New SBSettingsXMLIO(lcFileName, _CustomerCode)
                _CustomerConnectionTemplate = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "CustomerConnectionTemplate", "")
                _DBAuthModes = RecoToBus_Int(loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "DBAuthModes", 0, "System.Int32"))
                _UserIDStart = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "UserIDStart", "")
                _SBDBUser = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "SBDBUser", "")
                _SBDBUserPW = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "SBDBUserPW", "")
                _SMTPSenderEmail = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "SMTPSenderEmail", "")
                _SMTPSenderName = loSettings.HaeAsetuksetArvo(SETTINGS_SECTION, "SMTPSenderName", "")
            End Using
            voProgramSettings.WriteLogIF("CustomerSettings", _CustomerCode, lcFileName)
        Catch ex As Exception
            NewResult.SBErr.SetError(ex)
        End Try
    End Sub

End Class
