''' <summary>
''' Carries a file's raw bytes together with its extension.
''' </summary>
Public Class RemoteFileInfo

    Public Property FileByteStream As Byte()

    Public Property FileExtension As String

End Class
