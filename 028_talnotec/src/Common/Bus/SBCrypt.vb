Namespace Common.Bus
''' <summary>
''' SBCrypt3 under the name its older callers use (licence values, ASCII-hex checksums).
''' </summary>
Public Class SBCrypt
    Inherits SBCrypt3
End Class
End Namespace
