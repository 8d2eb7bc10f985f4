''' <summary>
''' Error and exception code enumeration 
''' </summary>
Public Enum ErrorCodeEnum
    ''' <summary>
    ''' None is 0, so a default-initialised code reads as no error.
    ''' </summary>
    None = 0

    ''' <summary>
    ''' Record with the same ID already exists
    ''' </summary>
    DuplicateID = 1


End Enum
