Imports Talnotec.AppFramework

''' <summary>
''' Sign-in data that a web client sends: user, password, customer code and the version of the
''' client's interface.
''' </summary>
Public Class SBWebAppAuthProperties
    Inherits SBAppBusAuthProperties

    Public Property ClientInterfaceVersion As Integer

End Class
