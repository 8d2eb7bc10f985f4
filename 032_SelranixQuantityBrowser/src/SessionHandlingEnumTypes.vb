''' <summary>
''' Authentication modes and user roles, each with implicit values from 0 in declaration order.
''' </summary>
Public Enum AuthModeEnum
    Normal
    Windows
    Temporary
End Enum

Public Enum UserRoleEnum
    None
    TemporaryUser
    RestrictedUser
    NormalUser
    Administrator
End Enum
