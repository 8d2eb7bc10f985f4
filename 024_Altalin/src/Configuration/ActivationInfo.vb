Namespace Configuration
''' <summary>
''' The activation request (key and user) and the activation code stored with a licence.
''' </summary>
Public Class ActivationInfo
    Public Property ActivationKey As String = ""
    Public Property ActivationCode As String = ""
    Public Property UserOrganization As String = ""
    Public Property UserName As String = ""
    Public Property UserEmail As String = ""
End Class
End Namespace
