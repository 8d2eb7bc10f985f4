''' <summary>
''' The application: on start-up it shows Main as the root visual, handing it the start-up
''' arguments (the host's init params: Program, UserAccount, TempUser, CC, Url, Auth, Lang, each as
''' key=value), gives Main's content frame the address-to-page mapping of QBUriMapper, and opens
''' the login page through the navigator.
''' </summary>
Public Class App
    Inherits Application

    Public Sub New()
        AddHandler Me.Startup, AddressOf Application_Startup
    End Sub

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        Dim loMain As New Main(e)
        loMain.ContentFrame.UriMapper = QBUriMapper.Create()
        loMain.ContentFrame.PageTypeResolver = AddressOf QBUriMapper.ResolvePageType
        Me.SetRootVisual(loMain)
        Me.MainWindow.Show()
        clsApp.QBApp.EServer.Navigator.OnShowLogin()
    End Sub
End Class
