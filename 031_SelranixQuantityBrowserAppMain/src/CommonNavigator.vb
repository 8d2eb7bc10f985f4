' CommonNavigator is an abstract navigator base whose paired On… methods each raise a matching
' event, so any code holding the navigator can ask for navigation, messages, login, the error page
' or help without knowing which handler does the work. Most methods forward their arguments
' unchanged. OnShowMessage and OnShowMessageWithResult also choose the message box buttons. No
' state is kept between calls.
Imports System.Windows
Imports Talnotec.AppFramework.Silverlight

Public MustInherit Class CommonNavigator : Inherits SBAppNavigator
#Region " Fields "

#End Region

#Region "Constructor/Destructor"


    ''' <summary>
    ''' Protected and empty: the class is only built through a subclass, and it adds no setup of its
    ''' own.
    ''' </summary>
    Protected Sub New()

    End Sub

#End Region

#Region " Methods "

#End Region

#Region "Events "

#Region "GoBack"

    Public Event Back()
    Public Sub OnGoBack()
        RaiseEvent Back()
    End Sub

#End Region

#Region "ShowMessage"
    Public Event ShowMessage(ByVal vMessageBoxText As String, ByVal vCaption As String, ByVal vButton As System.Windows.MessageBoxButton)

    Public Sub OnShowMessage(ByVal vText As String, ByVal vTitle As String)
        ' Callers cannot choose the button set; plain messages always get OK only.
        RaiseEvent ShowMessage(vText, vTitle, MessageBoxButton.OK)
    End Sub

#End Region

#Region "ShowMessageWithResult"
    Public Event ShowMessageWithResult(ByVal vMessageBoxText As String, ByVal vCaption As String, ByVal vButton As System.Windows.MessageBoxButton, ByRef vMessageBoxResult As MessageBoxResult)

    ''' <summary>
    ''' The result is passed ByRef so a handler can write the user's choice back into the caller's
    ''' variable. If no handler is attached, the variable keeps the value the caller passed in, so
    ''' callers should set a sensible default first.
    ''' </summary>
    Public Sub OnShowMessageWithResult(ByVal vText As String, ByVal vTitle As String, ByRef vMessageBoxResult As MessageBoxResult)
        ' Always OKCancel, so the result a handler returns is expected to be OK or Cancel.
        RaiseEvent ShowMessageWithResult(vText, vTitle, MessageBoxButton.OKCancel, vMessageBoxResult)

    End Sub

#End Region

#Region "ShowProjects"


    Public Event ShowProjects()
    Public Sub OnShowProjects()
        RaiseEvent ShowProjects()
    End Sub

#End Region

#Region "ShowErrorPage"

    Public Event ShowErrorPage(ByVal voError As Talnotec.Common.Bus.SBErr, ByVal vNavigateToURL As String)

    Public Sub OnShowErrorPage(ByVal voError As Talnotec.Common.Bus.SBErr, ByVal vNavigateToURL As String)
        RaiseEvent ShowErrorPage(voError, vNavigateToURL)
    End Sub

#End Region

#Region "ShowLogin"


    Public Event ShowLogin()
    Public Sub OnShowLogin()
        RaiseEvent ShowLogin()

    End Sub

#End Region

#Region "GoToUrl"

    Public Event GotoURL(ByVal vURL As String)
    Public Sub OnGotoURL(ByVal vURL As String)
        RaiseEvent GotoURL(vURL)
    End Sub

#End Region

#Region "Help"

    Public Event ShowHelp(title As String, introductoryText As String, helpContent As String)

    Public Sub OnShowHelp(title As String, introductoryText As String, helpContent As String)
        RaiseEvent ShowHelp(title, introductoryText, helpContent)
    End Sub

#End Region

#End Region

End Class
