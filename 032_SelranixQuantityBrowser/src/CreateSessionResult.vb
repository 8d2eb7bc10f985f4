''' <summary>
''' Plain-property counterpart of Server.CreateSessionResult, with the same four members.
''' </summary>
Public Class CreateSessionResult
    Public Property SessionID As String
    Public Property UserRole As UserRoleEnum
    Public Property TemporaryUserProjectID As Integer
    ''' <summary>
    ''' Jos trueksi asetettu, tulkitaan istunnon vain olevan käyttäjänhallintaa varten
    ''' </summary>
    Public Property HasOnlyAccessToUserManagement As Boolean
End Class
