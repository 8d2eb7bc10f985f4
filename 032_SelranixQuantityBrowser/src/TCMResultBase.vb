''' <summary>
''' Plain result types: a boolean ReturnValue, plus an error flag and error code inherited from the
''' base class.
''' </summary>
Public Class TCMBooleanResult
    Inherits TCMResultBase
    Public Property [ReturnValue] As Boolean
End Class

Public Class TCMResultBase
    Public Property [ErrorCode] As ErrorCodeEnum
    Public Property [HasError] As Boolean
End Class

Public Enum ErrorCodeEnum
    None
    DuplicateID
End Enum
