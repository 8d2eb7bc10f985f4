Namespace Server
''' <summary>
''' Implicit values 0 to 4 in declaration order, the same as Selranix.QuantityBrowser.UserRoleEnum.
''' </summary>
Public Enum UserRoleEnum
    None
    TemporaryUser
    RestrictedUser
    NormalUser
    Administrator
End Enum
End Namespace
