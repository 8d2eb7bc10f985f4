' Backs the login screen. The constructor loads saved connection settings from isolated storage
' under a section for either temporary or normal users. It fills in defaults for the server
' address and customer code, builds the list of login types and copies the values into bindable
' properties. Login copies the credentials into the application's shared auth properties and
' initializes the connection. Only after that succeeds does it save the settings and start an
' asynchronous session. SaveOptions writes the edited server, customer code and login type back
' into the shared properties in memory.
Imports System.Collections.ObjectModel
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Input
Imports System.IO.IsolatedStorage
Imports System.Windows.Messaging
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Bus

Public MustInherit Class vmLoginBase
    Inherits vmBase
    Implements ILoginWindowsAccount

    ''' <summary>
    ''' Raised when the selected login type changes through its setter, or explicitly through
    ''' SelectedLoginTypeChanged.
    ''' </summary>
    Public Event LoginTypeChanged()

#Region " Public Properties "
    Private _IsTempUserLogin As Boolean
    Private _WindowsUserAccountID As String
#End Region

#Region " Public Constructors "
    ''' <summary>
    ''' GetData runs before WireCommands, so setters called during GetData find _LoginCommand still
    ''' Nothing. This is why the UserName and UseWindowsAccount setters check for it.
    ''' </summary>
    Protected Sub New(ByVal voBApp As QBAppBus(Of QBNavigator), ByVal vIsTempUser As Boolean, ByVal vWindowsUserAccountID As String, ByVal vDefaultCustomerCode As String, ByVal vDefaultServerAddress As String, ByVal vCanUseBasicAuthentication As Boolean, ByVal vCanUseWindowsAuthentication As Boolean, ByVal urlCustomerCode As String)
        MyBase.New(voBApp)
        _IsTempUserLogin = vIsTempUser
        _WindowsUserAccountID = vWindowsUserAccountID
        GetData(vDefaultCustomerCode, vDefaultServerAddress, vCanUseBasicAuthentication, vCanUseWindowsAuthentication, urlCustomerCode)
        WireCommands()
    End Sub
#End Region

#Region " LoginType "
    ''' <summary>
    ''' Keeps temporary-user and normal-user settings in separate storage sections, so each keeps
    ''' its own server, customer code and user ID.
    ''' </summary>
    Private Function GetSectionKey() As String
        Dim lsSection As String

        If _IsTempUserLogin Then
            lsSection = "TemporaryUser"
        Else
            lsSection = "NormalUser"
        End If

        Return lsSection
    End Function

    Private Sub GetData(ByVal vDefaultCustomerCode As String, ByVal vDefaultServerAddress As String, ByVal vCanUseBasicAuthentication As Boolean, ByVal vCanUseWindowsAuthentication As Boolean, ByVal urlCustomerCode As String)
        StartLoading()

        ' Temporary users are limited to basic authentication whatever the caller allows.
        If _IsTempUserLogin Then
            CanUseWindowsAuthentication = False
            CanUseBasicAuthentication = True
        Else
            CanUseWindowsAuthentication = vCanUseWindowsAuthentication
            CanUseBasicAuthentication = vCanUseBasicAuthentication
        End If

        ' Saved settings are read first, so the defaults below only fill gaps.
        _BApp.WSAuthProperties.ReadValuesFromSettings(_BApp.SettingsClientSide.SettingsIsolateStorage, GetSectionKey())

        If Len(Trim(_BApp.WSAuthProperties.ServerAddress)) = 0 Then
            ' Removes one trailing slash, so "server/app/" is stored as "server/app".
            If vDefaultServerAddress.EndsWith("/") Then
                vDefaultServerAddress = vDefaultServerAddress.Substring(0, vDefaultServerAddress.Length - 1)
            End If

            _BApp.WSAuthProperties.ServerAddress = vDefaultServerAddress
        End If

        ' The customer code comes from the URL first, then from saved settings, and only then from
        ' the default.
        If Not String.IsNullOrWhiteSpace(urlCustomerCode) Then
            _BApp.WSAuthProperties.CustomerCode = urlCustomerCode
        ElseIf Len(Trim(_BApp.WSAuthProperties.CustomerCode)) = 0 Then
            _BApp.WSAuthProperties.CustomerCode = vDefaultCustomerCode
        End If

        InitLoginTypes()

        ServerAddress = _BApp.WSAuthProperties.ServerAddress
        CustomerCode = _BApp.WSAuthProperties.CustomerCode
        UserName = _BApp.WSAuthProperties.UserID
        ' Windows login is always reset to off here, and is only switched on by the command that
        ' was invoked.
        UseWindowsAccount = False

        CompleteLoading()
    End Sub

    ''' <summary>
    ''' The list holds Windows then SQL. A saved value matching either entry selects that entry. Any
    ''' other saved value, including an unset one, selects the first entry, Windows.
    ''' </summary>
    Private Sub InitLoginTypes()
        _LoginTypes = New ObservableCollection(Of clsLoginType)

        _LoginTypes.Add(New clsLoginType With {.LoginTypeText = "Windows", .LoginTypeValue = SBAppBusAuthProperties.LoginTypeEnum.AuthTypeWindows})
        _LoginTypes.Add(New clsLoginType With {.LoginTypeText = "SQL", .LoginTypeValue = SBAppBusAuthProperties.LoginTypeEnum.AuthTypeSQL})

        Dim liLoginTypeValue As Integer = _BApp.WSAuthProperties.LoginType

        Select Case liLoginTypeValue
            Case SBAppBusAuthProperties.LoginTypeEnum.AuthTypeSQL, SBAppBusAuthProperties.LoginTypeEnum.AuthTypeWindows
                For Each loLoginType As clsLoginType In LoginTypes
                    If loLoginType.LoginTypeValue = liLoginTypeValue Then
                        SelectedLoginType = loLoginType
                        Exit Sub
                    End If
                Next
            Case Else
                SelectedLoginType = LoginTypes.FirstOrDefault

        End Select
    End Sub

    Public ReadOnly Property LoginTypes() As ObservableCollection(Of clsLoginType)
        Get
            Return _LoginTypes
        End Get
    End Property
    Dim _LoginTypes As ObservableCollection(Of clsLoginType)

    Public Property SelectedLoginType() As Object
        Get
            Return _SelectedLoginType
        End Get
        Set(ByVal value As Object)
            ' The comparison is by reference, so assigning the same object again raises nothing.
            ' Assigning Nothing still raises both notifications but leaves the stored login type
            ' unchanged.
            If _SelectedLoginType IsNot value Then
                _SelectedLoginType = value
                If Not IsNothing(value) Then _BApp.WSAuthProperties.LoginType = CType(value, clsLoginType).LoginTypeValue
                RaiseEvent LoginTypeChanged()
                MyBase.NotifyPropertyChanged("SelectedLoginType")
            End If
        End Set
    End Property
    Dim _SelectedLoginType As Object

    Public Sub SelectedLoginTypeChanged()
        RaiseEvent LoginTypeChanged()
    End Sub

#End Region

#Region " Commands "
    Private Sub WireCommands()
        ' Only LoginCommand has a can-execute check. The Windows-login command is always enabled,
        ' and SaveOptions is enabled because CanSaveOptions returns True.
        _LoginCommand = New RelayCommand(Sub() Login(False), Function() CanLogin)
        _LoginWinAuthCommand = New RelayCommand(Sub() Login(True))
        _SaveOptionsCommand = New RelayCommand(Sub() SaveOptions, Function() CanSaveOptions)
    End Sub

    Public ReadOnly Property LoginCommand() As System.Windows.Input.ICommand Implements ILoginWindowsAccount.LoginCommand
        Get
            Return _LoginCommand
        End Get
    End Property
    Dim _LoginCommand As RelayCommand
    Public ReadOnly Property LoginWinAuthCommand() As System.Windows.Input.ICommand
        Get
            Return _LoginWinAuthCommand
        End Get
    End Property
    Dim _LoginWinAuthCommand As RelayCommand
    Public ReadOnly Property SaveOptionsCommand() As System.Windows.Input.ICommand
        Get
            Return _SaveOptionsCommand
        End Get
    End Property
    Dim _SaveOptionsCommand As RelayCommand
#End Region

#Region " Login Data "

    Public Property Password() As String Implements ILoginWindowsAccount.Password
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_Password, value, GetPropertyName())
        End Set
    End Property
    Private _Password As String = ""

    Public Property UserName() As String Implements ILoginWindowsAccount.UserName
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ' CanLogin depends on UserName and UseWindowsAccount, so both setters refresh the
            ' login command's enabled state.
            SetValueAndNotify(_UserName, value, GetPropertyName(),
                               Sub() If Not IsNothing(_LoginCommand) Then _LoginCommand.RaiseCanExecuteChanged()
                               )
        End Set
    End Property
    Private _UserName As String = ""

    Public Property UseWindowsAccount() As Boolean Implements ILoginWindowsAccount.UseWindowsAccount
        Get
            Return _UseWindowsAccount
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_UseWindowsAccount, value, GetPropertyName(),
                               Sub() If Not IsNothing(_LoginCommand) Then _LoginCommand.RaiseCanExecuteChanged()
                               )
        End Set
    End Property
    Private _UseWindowsAccount As Boolean = False

    Public Property ServerAddress() As String
        Get
            Return _ServerAddress
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_ServerAddress, value, GetPropertyName())
        End Set
    End Property
    Dim _ServerAddress As String

    Public Property CustomerCode() As String
        Get
            Return _CustomerCode
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_CustomerCode, value, GetPropertyName())
        End Set
    End Property
    Dim _CustomerCode As String


    Public Property CanUseBasicAuthentication() As Boolean
        Get
            Return _CanUseBasicAuthentication
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_CanUseBasicAuthentication, value, GetPropertyName())
        End Set
    End Property
    Dim _CanUseBasicAuthentication As Boolean

    Public Property CanUseWindowsAuthentication() As Boolean
        Get
            Return _CanUseWindowsAuthentication
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_CanUseWindowsAuthentication, value, GetPropertyName())
        End Set
    End Property
    Dim _CanUseWindowsAuthentication As Boolean

#End Region

#Region " Login "

    Protected Friend Sub Login(ByVal vUseWinAuth As Boolean)
        ' If StartLoading returns False, the login is abandoned before any state changes.
        If StartLoading() = False Then Exit Sub

        Dim lsClientAppName As String
        If clsApp.TEMPPI_TUOTANTO Then
            lsClientAppName = "Production"
        Else
            lsClientAppName = "QBrowser"
        End If

        ' Records which command was used; both the auth mode and the stored UseWindowsAccount flag
        ' depend on it.
        UseWindowsAccount = vUseWinAuth

        Dim lsPGPW As String
        Dim liAuthMode As AuthModeEnum

        ' For temporary users the entered password is decrypted with SBCrypt3 before use, and the
        ' mode is Temporary regardless of Windows login.
        If _IsTempUserLogin Then
            lsPGPW = SBCrypt3.IB1300StringCrypt(Password, "JEE", SBCrypt3.SBCryptModeEnum.Decrypt)
            liAuthMode = AuthModeEnum.Temporary
        Else
            lsPGPW = Password
            If UseWindowsAccount Then
                liAuthMode = AuthModeEnum.Windows
            Else
                liAuthMode = AuthModeEnum.Normal
            End If
        End If

        ' Credentials go into the shared auth properties first, because InitializeConnection
        ' receives that object.
        _BApp.WSAuthProperties.UserID = UserName
        _BApp.WSAuthProperties.Password = lsPGPW
        _BApp.WSAuthProperties.UseWindowsAccount = UseWindowsAccount

        Try

            Using loFunctionResult As SBFunctionErrorResult = _BApp.DataWS.InitializeConnection(_BApp.WSAuthProperties)
                If loFunctionResult.HasError = False Then
                    ' Settings are written and saved only after the connection initializes without
                    ' error. An IsolatedStorageException raised here is reported with its own
                    ' message below.
                    _BApp.WSAuthProperties.WriteValuesToSettings(_BApp.SettingsClientSide.SettingsIsolateStorage, GetSectionKey())
                    _BApp.SettingsClientSide.SettingsIsolateStorage.SaveSettings()
                    ' This second StartLoading is paired with the CompleteLoading in the
                    ' CreateSession callback. The Finally block completes the first one once this
                    ' synchronous part ends.
                    If StartLoading() Then
                        _BApp.DataWS.CreateSession(lsClientAppName, liAuthMode, Sub(voResult As System.ServiceModel.DomainServices.Client.InvokeOperation(Of CreateSessionResult))
                                                                                    CompleteLoading()
                                                                                End Sub)
                    End If
                Else
                    Navigator.OnShowError(My.Resources.UIStrings.String5, My.Resources.UIStrings.String6)
                End If
            End Using

        Catch ex As IsolatedStorageException
            Navigator.OnShowError(My.Resources.UIStrings.String9, My.Resources.UIStrings.String10)
        Catch ex As System.Exception
            ' Any other exception is shown with its full text.
            Navigator.OnShowError("", ex.ToString())
        Finally
            CompleteLoading()
        End Try
    End Sub

    Protected Friend Function CanLogin() As Boolean

        ' Windows login is always allowed. Otherwise a non-empty user name is required, and the
        ' password is not checked.
        If UseWindowsAccount Then
            Return True
        ElseIf Not IsNothing(UserName) AndAlso UserName.Length > 0 Then
            Return True
        End If

        Return False

    End Function

#End Region

#Region " Options "
    Protected Function CanSaveOptions() As Boolean
        Return True
    End Function

    Protected Sub SaveOptions()
        ' The trim goes through the property setter, so the view shows the corrected address. The
        ' values reach isolated storage only when a later login succeeds.
        If ServerAddress.EndsWith("/") Then ServerAddress = ServerAddress.Substring(0, ServerAddress.Length - 1)
        _BApp.WSAuthProperties.ServerAddress = ServerAddress
        _BApp.WSAuthProperties.CustomerCode = CustomerCode
        _BApp.WSAuthProperties.LoginType = CType(SelectedLoginType, clsLoginType).LoginTypeValue
    End Sub
#End Region

#Region " IDisposable "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        Removehandlers()
    End Sub

    Private Sub Removehandlers()
    End Sub
#End Region


End Class

''' <summary>
''' Pairs display text with the integer login-type value. That value is compared with, and written
''' to, the stored LoginType.
''' </summary>
Public Class clsLoginType
    Public Property LoginTypeText As String
    Public Property LoginTypeValue As Integer
End Class
