''' <summary>
''' Authentication information that the user gives at sign-in. The .NET twin of the Silverlight
''' framework's SBAppBusAuthProperties, with the members the server uses.
''' </summary>
Public Class SBAppBusAuthProperties

    Public Property UserID As String = ""

    Public Property [Password] As String = ""

    Public Property CustomerCode As String = ""

End Class
