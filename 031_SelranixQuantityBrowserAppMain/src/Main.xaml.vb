' Main is the root user control. It starts the application, copies the startup InitParams into
' shared clsApp settings, and sets a vmMain as DataContext before the XAML loads. It then watches
' the data service's session state so it can clear cached pages when a session ends. Navigation of
' the content frame is hooked to record the previous page, ignore empty URIs and show an
' ErrorWindow on failure. On Unloaded the session handler is removed and the view model released.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class Main

    Inherits UserControl


    Dim _viewmodel As vmMain

    Public Sub New(ByVal voStartupEventArgs As StartupEventArgs)
        Infragistics.Controls.Grids.XamGrid.RegisterResources("Selranix.QuantityBrowser.AppMain.XamGridResources", GetType(Main).Assembly)

        ' Runs before the view model is built and the session handler attached, since both read
        ' clsApp.QBApp.
        clsApp.StartApp(Me)

        ' With no InitParams at all, SetStartUpArguments is skipped, so AuthMode and the other
        ' clsApp settings keep whatever values they already hold instead of the defaults set
        ' there.
        If voStartupEventArgs.InitParams.Count > 0 Then
            SetStartUpArguments(voStartupEventArgs)
        End If

        _viewmodel = New vmMain(clsApp.QBApp.QBAppBus)
        ' The DataContext is set before InitializeComponent, so bindings in the XAML see the view
        ' model as soon as they are created.
        Me.DataContext = _viewmodel
        InitializeComponent()
        AddHandler clsApp.QBApp.QBAppBus.DataWS.SessionStateChanged, AddressOf OnSessionStateChanged
    End Sub

    Private Sub SetStartUpArguments(ByVal args As System.Windows.StartupEventArgs)

        ' Only the key's presence matters; its value is ignored.
        If args.InitParams.ContainsKey("Program") Then clsApp.TEMPPI_TUOTANTO = True
        If args.InitParams.ContainsKey("UserAccount") Then clsApp.WindowsUserAccountID = args.InitParams.Item("UserAccount")
        ' Only a value that converts to -1 marks a temporary user. A missing key or any other
        ' number gives False. A non-numeric value makes CInt throw.
        If args.InitParams.ContainsKey("TempUser") AndAlso CInt(args.InitParams.Item("TempUser")) = -1 Then
            clsApp.IsTempUserLogin = True
        Else
            clsApp.IsTempUserLogin = False
        End If
        If args.InitParams.ContainsKey("CC") Then clsApp.DefaultCustomerCode = args.InitParams.Item("CC")
        If args.InitParams.ContainsKey("Url") Then
            Dim vUrlParam As String = args.InitParams.Item("Url")
            ' The Uri constructor throws if the parameter is not a valid absolute URL.
            Dim loUrl As Uri = New Uri(vUrlParam)
            'If CustomerCode is defined as a parameter of a URL use it 
            Dim vUrlCustomerCode As String = ParseCustomerCodeFromUrl(loUrl)
            If Not String.IsNullOrWhiteSpace(vUrlCustomerCode) Then
                clsApp.UrlCustomerCode = vUrlCustomerCode
            End If
            'define server and application folder address (without web page) of url
            Dim vLastIndex As Integer = loUrl.ToString.LastIndexOf("/")
            clsApp.DefaultServerAddress = loUrl.ToString.Substring(0, vLastIndex)
        End If

        ' Set Authentication Mode
        If args.InitParams.ContainsKey("Auth") Then
            ' CShort throws on a non-numeric value.
            Dim vParam As Short = CShort(args.InitParams.Item("Auth"))
            Select Case vParam
                Case clsApp.AuthmodeEnum.Basic, clsApp.AuthmodeEnum.Windows, clsApp.AuthmodeEnum.Both
                    clsApp.AuthMode = CType(vParam, clsApp.AuthmodeEnum)
                ' Any number that is not one of the three listed modes, e.g. 7, falls back to
                ' Both.
                Case Else
                    clsApp.AuthMode = clsApp.AuthmodeEnum.Both

            End Select
        Else
            ' Use default = both
            clsApp.AuthMode = clsApp.AuthmodeEnum.Both
        End If
        'Set Default language
        If args.InitParams.ContainsKey("Lang") Then
            clsApp.ShowLanguages = args.InitParams.Item("Lang")
        End If
    End Sub

    ''' <summary>
    ''' Parses the customer code from the url
    ''' </summary>
    ''' <param name="url">The current url</param>
    Private Function ParseCustomerCodeFromUrl(ByVal url As Uri) As String
        Return Talnotec.Common.Bus.SBUriHelper.GetQueryParam(url, "customercode", False)
    End Function

    Private Sub OnSessionStateChanged()
        If Not clsApp.QBApp.QBAppBus.DataWS.IsSession Then
            'clear cache to close sessions started by pages
            Dim oldCacheSize As Integer = ContentFrame.CacheSize
            ContentFrame.CacheSize = 0
            ContentFrame.CacheSize = oldCacheSize
        End If
    End Sub
    Private Sub Terminate()
        RemoveHandler clsApp.QBApp.QBAppBus.DataWS.SessionStateChanged, AddressOf OnSessionStateChanged
        _viewmodel = Nothing
    End Sub

    Private Sub Main_Unloaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        Terminate()
    End Sub
    
    Private Sub ContentFrame_Navigating(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigatingCancelEventArgs) Handles ContentFrame.Navigating
        ' Empty targets are cancelled before PreviousPageUrl is touched, so the recorded previous
        ' page stays intact.
        If e.Uri.ToString.Length = 0 Then
            e.Cancel = True
            Exit Sub
        End If
        ' Captured in Navigating, while CurrentSource still points at the page being left.
        clsApp.QBApp.UIApp.PreviousPageUrl = ContentFrame.CurrentSource

    End Sub

    Private Sub ContentFrame_NavigationFailed(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationFailedEventArgs) Handles ContentFrame.NavigationFailed
        ' Marking the failure handled stops the exception from propagating, and an ErrorWindow
        ' shows it instead.
        e.Handled = True
        Dim ChildWindow As New ErrorWindow(e)
        ChildWindow.Show()
    End Sub

End Class
