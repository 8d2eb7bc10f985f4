' Builds the login page and switches between a temporary-user panel and the SQL and Windows
' panels, depending on application state. InitViewModel turns the application's authentication
' mode into two flags and hands them, with the app bus and default values, to vmLoginPage. The
' page then reacts to two view-model events. LanguageChanged relabels every control from the
' resource strings, and LoginTypeChanged shows one credential panel. Unloading drops the
' view-model reference, which detaches both handlers.
Imports Talnotec.Common.Bus
Imports System.Windows.Controls
Imports System.Windows

Partial Public Class pgLogin
    Inherits QBPage

    ''' <summary>
    ''' Returns a newly constructed result without examining any user state.
    ''' </summary>
    Protected Overrides Function CheckUserAccess() As Talnotec.Common.Bus.SBFunctionErrorResult
        Return New SBFunctionErrorResult
    End Function

    Public Sub New()
        ' Required to initialize variables
        InitializeComponent()

        ' Only the temporary-user panel shows here, so the grid is moved up by 25 units to fill
        ' the space of the hidden login-type selector.
        If clsApp.IsTempUserLogin Then
            TempBorder.Visibility = Visibility.Visible
            SQLBorder.Visibility = Visibility.Collapsed
            WinBorder.Visibility = Visibility.Collapsed
            comLoginType.Visibility = Visibility.Collapsed
            grdLogin.Margin = New Thickness(0, -25, 0, 0)
        Else
            SQLBorder.Visibility = Visibility.Visible
            WinBorder.Visibility = Visibility.Visible
            comLoginType.Visibility = Visibility.Visible
            TempBorder.Visibility = Visibility.Collapsed
            grdLogin.Margin = New Thickness(0)
        End If

        Title = My.Resources.UIStrings.Login_Title
    End Sub

    Public Overrides Sub InitViewModel()
        ' Both flags start False. A mode not matched below leaves both False; for example, Both
        ' sets both True.
        Dim bSQLAuth, bWindowsAuth As Boolean

        Select Case clsApp.AuthMode
            Case clsApp.AuthmodeEnum.Basic
                bSQLAuth = True
            Case clsApp.AuthmodeEnum.Windows
                bWindowsAuth = True
            Case clsApp.AuthmodeEnum.Both
                bSQLAuth = True
                bWindowsAuth = True
        End Select

        ' _viewmodel receives the same instance, so the base page and this page's event handlers
        ' share one view model.
        _vmLoginPage = New vmLoginPage(clsApp.QBApp.QBAppBus, clsApp.IsTempUserLogin, clsApp.WindowsUserAccountID, clsApp.DefaultCustomerCode, clsApp.DefaultServerAddress, bSQLAuth, bWindowsAuth, clsApp.UrlCustomerCode)
        _viewmodel = _vmLoginPage
        ' This runs only after _vmLoginPage is assigned, so any LoginTypeChanged it raises reaches
        ' the handler below.
        _vmLoginPage.SelectedLoginTypeChanged()

    End Sub

#Region " Properties "

    Private WithEvents _vmLoginPage As vmLoginPage

#End Region

#Region " Event Handlers "

    Private Sub cmdOptions_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdOptions.Click
        ShowSettings()
    End Sub

    Private Sub ShowSettings()
        xdlgOptions.Show()
    End Sub

    Private Sub HideSettings()
        xdlgOptions.Close()
    End Sub

    Private Sub cmdSettingsCancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdSettingsCancel.Click
        HideSettings()
    End Sub

    Private Sub cmdSettingsOk_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdSettingsOk.Click
        ' Like Cancel, this only closes the dialog; no settings are written here.
        HideSettings()
    End Sub

    Private Sub pgLogin_Unloaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Setting a WithEvents field to Nothing removes this page's handlers from the old view
        ' model.
        _vmLoginPage = Nothing
    End Sub

    Private Sub _viewmodel_LanguageChanged() Handles _vmLoginPage.LanguageChanged
        xdlgOptions.Header = My.Resources.UIStrings.Login_OptionsTitle
        lblServer.Content = My.Resources.UIStrings.Login_lblServer
        lblCustomerCode.Content = My.Resources.UIStrings.Login_lblCustomerCode
        cmdSettingsOk.Content = My.Resources.UIStrings.Login_cmdSave
        cmdSettingsCancel.Content = My.Resources.UIStrings.Login_cmdCancel
        cmdLogin.Content = My.Resources.UIStrings.Login_cmdLogin
        lblPassword.Content = My.Resources.UIStrings.Login_lblPassword
        lblUserName.Content = My.Resources.UIStrings.Login_lblUserName
        cmdUseWin.Content = My.Resources.UIStrings.Login_cmdWinAuth
        cmdOptions.Content = My.Resources.UIStrings.Login_cmdOptions

        cmdTempLogin.Content = My.Resources.UIStrings.Login_cmdTempLogin
        lblTempPassword.Content = My.Resources.UIStrings.Login_lblTempPassword
        lblTempUserName.Content = My.Resources.UIStrings.Login_lblTempUserName

        cmdHelp.Content = My.Resources.UIStrings.Header_Help
    End Sub


    ''' <summary>
    ''' Temporary-user logins keep the panels fixed by the constructor.
    ''' </summary>
    Private Sub _viewmodel_LoginTypeChanged() Handles _vmLoginPage.LoginTypeChanged

        If clsApp.IsTempUserLogin Then
            Exit Sub
        End If

        ' A value of 1 shows only the Windows panel; any other value shows the SQL panel.
        If clsApp.QBApp.QBAppBus.WSAuthProperties.LoginType = 1 Then
            SQLBorder.Visibility = Visibility.Collapsed
            WinBorder.Visibility = Visibility.Visible
        Else
            WinBorder.Visibility = Visibility.Collapsed
            SQLBorder.Visibility = Visibility.Visible
        End If
    End Sub

#End Region


End Class
