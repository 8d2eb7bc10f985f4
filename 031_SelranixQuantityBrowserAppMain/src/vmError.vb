' Drives the error page. On initialization it reads a return URL and an error object from the
' session cache's "Error" page parameters, then shows the error's text or a generic resource
' message. The first breadcrumb command takes the user to the stored URL.
Imports System.Windows.Browser
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus

Public Class vmError
    Inherits vmPageBase

    Private prGotoURL As String

    Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.UIStrings.Error_Title, voBApp)
        WireCommands()
        BreadCrumb1Text = My.Resources.UIStrings.ErrorBack
    End Sub

#Region " Commands "
    Private Sub WireCommands()
        _BreadCrumb1Command = New RelayCommand(Sub() GoToCorrectURL(), Function() True)
    End Sub

    Private Sub GoToCorrectURL()
        ' Len(Trim(...)) is 0 for Nothing as well as for blank text, so a missing URL makes the
        ' breadcrumb do nothing instead of failing.
        If Len(Trim(prGotoURL)) <> 0 Then
            clsApp.QBApp.EServer.Navigator.OnGotoURL(prGotoURL)
        End If
    End Sub
#End Region

#Region " Initialization "
    Protected Overrides Function CheckParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Return True
    End Function

    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        ' The return URL is read from the cache passed in and URL-decoded, while the error object
        ' below is read from the application's own session cache.
        prGotoURL = HttpUtility.UrlDecode(voSessionCache.ReadPageParameter_String("Error", "errorgotourl"))

        Dim loError As SBErr = CType(clsApp.QBApp.UIApp.SessionCache.ReadPageParameter_Object("Error", "error"), SBErr)

        ' The backing field is assigned directly, so no change notification is raised during
        ' initialization.
        If Not IsNothing(loError) Then
            _ErrorMessage = loError.ToString()
        Else
            _ErrorMessage = My.Resources.UIStrings.ErrorMessage
        End If
    End Sub
#End Region

#Region " Properties "
    Public Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_ErrorMessage, value, GetPropertyName())
        End Set
    End Property
    Private _ErrorMessage As String = ""
#End Region

End Class
