''' <summary>
''' Carries a new session's ID, its role, the temporary user's project and a user-management-only
''' flag.
''' </summary>
Public Class CreateSessionResult

    Public Property SessionID As String
    Public Property UserRole As UserRoleEnum
    Public Property TemporaryUserProjectID As Integer
    Public Property HasOnlyAccessToUserManagement As Boolean
End Class
