Namespace QuariRex
Public Class clsBAppSettings
    ''' <summary>
    ''' Measured in hours, and compared against the session age in ciSession.IsOld.
    ''' </summary>
    Public SessionTimeOut As Double

    Public Sub New()
        'Get the session timeout from the web.config file
        Me.SessionTimeOut = CDbl(System.Configuration.ConfigurationManager.AppSettings.Get("SessionTimeOut"))
    End Sub
End Class
End Namespace
