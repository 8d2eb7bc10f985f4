''' <summary>
''' Groups the program's error codes in a nested enum, and defines result classes that carry an
''' error flag and code, with a Boolean variant.
''' </summary>
Public Class QBCommonType

    Enum ErrorCodes
        UserLimitExceeded = -2000001
        NoRightsToProgram = -2000002
        NoTCMUserRight_MYSS_TAVOITTEENMUOKKAUS = -2000003
    End Enum

End Class

Public Class TCMResultBase
    Public Property ErrorCode As ErrorCodeEnum
    Public Property HasError As Boolean
End Class

Public Class TCMBooleanResult
    Inherits TCMResultBase
    Public Property ReturnValue As Boolean
End Class
