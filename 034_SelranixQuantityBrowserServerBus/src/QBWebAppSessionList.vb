Imports Talnotec.AppFramework
Imports Talnotec.AppFramework.Web
Imports Talnotec.Common.Bus

''' <summary>
''' Creates and checks QB sessions. CreateSessionItem validates the customer and auth mode, then
''' builds EF auth properties and the bus. IsSession adds a role check on top of the base session
''' check.
''' </summary>
Public Class QBWebAppSessionList
    Inherits SBWebAppSessionList(Of QBWebAppBus)

    Sub New(voWebProgramSettings As SBWebAppSettingsProgram)
        MyBase.New(voWebProgramSettings)
    End Sub


    ''' <summary>
    ''' Overwritten with the program code on every CreateSessionItem call and then used as the app
    ''' title for the new auth properties, so it holds the code from the most recent request.
    ''' </summary>
    Private _AppTitleToConnectionString As String
    Public Overrides ReadOnly Property AppTitleToConnectionString As String
        Get
            Return _AppTitleToConnectionString

        End Get
    End Property

    Protected Overrides ReadOnly Property ServerInterfaceVersion As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Sessions are created through CreateQBBApp instead, which also takes the program code and
    ''' debug log directory.
    ''' </summary>
    Protected Overrides Function CreateBApp(voCustomerSettings As SBWebAppSettingsCustomer, vWebAppAuthProperties As SBAppDataDBAuthProperties) As SBFunctionResult(Of QBWebAppBus)

        Return Nothing

    End Function

    Protected Function CreateQBBApp(voCustomerSettings As SBWebAppSettingsCustomer, vWebAppAuthProperties As SBAppDataDBAuthProperties, vProgramCode As String, vDebugLogDir As String) As SBFunctionResult(Of QBWebAppBus)
        Dim returnValue As New SBFunctionResult(Of QBWebAppBus)

        ' The bus is returned even when its constructor recorded an error; that error is carried
        ' onto the result, and CreateSessionItem checks it first.
        returnValue.ReturnValue = New QBWebAppBus(voCustomerSettings, vWebAppAuthProperties, vProgramCode, vDebugLogDir)

        returnValue.ReturnValue.NewResult.HasError(returnValue.SBErr)
        Return returnValue

    End Function

    Protected Overrides Function CreateSessionItem(voProgramSettings As SBWebAppSettingsProgram, vWebAppAuthProperties As SBWebAppAuthProperties, vAuthMode As SBAppDataDBAuthProperties.SBDBAuthMode) As SBFunctionResult(Of SBWebAppSession(Of QBWebAppBus))

        Dim returnValue As New SBFunctionResult(Of SBWebAppSession(Of QBWebAppBus))

        Dim lCustomerSettings = New SBWebAppSettingsCustomer(voProgramSettings, vWebAppAuthProperties.CustomerCode)

        If lCustomerSettings.NewResult.HasError(returnValue.SBErr) Then
            Return returnValue
        End If

        ' Throws InvalidCastException unless the caller passed a QBWebAppAuthProperties.
        Dim lProgramCode = CType(vWebAppAuthProperties, QBWebAppAuthProperties).ProgramCode

        _AppTitleToConnectionString = lProgramCode

        ' The customer's allowed modes are masked with the requested mode. A zero result means the
        ' customer does not allow that mode, so no database connection is attempted.
        If (lCustomerSettings.DBAuthModes And vAuthMode) = 0 Then
            returnValue.SBErr.SetError(-999999, "Yhteysistuntoa ei saatu muodostettua (Authentication).")
            Return returnValue
        End If

        ' Uses the template constructor that also takes the customer's SBDB user and password.
        Dim lDataDBAuthProp As New QBAppDataEFAuthProperties(AppTitleToConnectionString, lCustomerSettings.CustomerConnectionTemplate, vWebAppAuthProperties.UserID, vWebAppAuthProperties.Password, lCustomerSettings.UserIDStart, vAuthMode, lCustomerSettings.SBDBUser, lCustomerSettings.SBDBUserPW)

        Using lUsernameResult = lDataDBAuthProp.InitializeUserName()

            If lUsernameResult.HasError Then
                returnValue.SBErr.SetError(-2147217843, "Yhteysistuntoa ei saatu muodostettua (DB)." + lUsernameResult.SBErr.ToString)
                Return returnValue
            End If

        End Using

        Using lBAppResult = CreateQBBApp(lCustomerSettings, lDataDBAuthProp, lProgramCode, voProgramSettings.DebugLogDir)
            If lBAppResult.HasError() = True Then


                ' Errors from the bus's compatibility, version and temporary-user checks, plus
                ' -100011, keep their number and text. Every other error is wrapped in -999999
                ' with the original text appended.
                Select Case lBAppResult.SBErr.ErrorNumber
                    Case -100012, -100011, -100007, -100000
                        returnValue.SBErr.SetError(lBAppResult.SBErr)

                    Case Else
                        returnValue.SBErr.SetError(-999999, "Yhteysistuntoa ei saatu muodostettua. (Bus)" + lBAppResult.SBErr.ToString)

                End Select


            Else
                'Create new Session object
                Dim lSession As New SBWebAppSession(Of QBWebAppBus)(lBAppResult.ReturnValue)

                returnValue.ReturnValue = lSession

            End If
        End Using


        Return returnValue

    End Function


    Public Function IsSession(vSessionID As String, vConnectionBySSL As Boolean, vRequiredRoleBitMask As Integer) As SBFunctionResult(Of Boolean)

        Dim returnValue As New SBFunctionResult(Of Boolean)

        ' An invalid session returns False with no error set. A valid session without the required
        ' role returns False with -999996, so callers can tell the two cases apart.
        If MyBase.IsSession(vSessionID, vConnectionBySSL) = True Then
            If QBWebAppCheckRights.CheckUserRole(GetBAppBySessionID(vSessionID), vRequiredRoleBitMask) = True Then
                returnValue.ReturnValue = True

            Else
                returnValue.ReturnValue = False
                returnValue.SBErr.SetError(-999996, "User does not have required permissions.")

            End If

        Else
            returnValue.ReturnValue = False

        End If

        Return returnValue
    End Function

End Class
