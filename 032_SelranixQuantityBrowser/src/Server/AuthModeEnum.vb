Namespace Server
''' <summary>
''' Mirrors Selranix.QuantityBrowser.AuthModeEnum member for member, with values 0 to 2.
''' </summary>
Public Enum AuthModeEnum
    Normal
    Windows
    Temporary
End Enum
End Namespace
