''' <summary>
''' User role enumeration
''' </summary>
Public Enum UserRoleEnum
    ''' <summary>
    ''' None is 0, so an unset role field reads as no role.
    ''' </summary>
    None = 0
    TemporaryUser = 1
    RestrictedUser = 2
    NormalUser = 3
    Administrator = 4
End Enum
