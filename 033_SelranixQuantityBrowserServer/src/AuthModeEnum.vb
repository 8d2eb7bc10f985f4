''' <summary>
''' Lists three authentication modes: normal, Windows and temporary.
''' </summary>
Public Enum AuthModeEnum
    Normal
    Windows
    Temporary
End Enum
