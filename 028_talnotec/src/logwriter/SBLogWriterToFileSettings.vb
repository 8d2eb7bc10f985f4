' Plain holder of the three values the file writer's settings constructor passes on: path,
' unique-name switch and age limit for old-file cleanup.
Namespace logwriter
Public Class SBLogWriterToFileSettings
    Implements ISBLogWriterToFileSettings
    Public Property DeleteOlderDayLimit As Integer Implements ISBLogWriterToFileSettings.DeleteOlderDayLimit
    Public Property FileName As String Implements ISBLogWriterToFileSettings.FileName
    Public Property UseUniqueFileName As Boolean Implements ISBLogWriterToFileSettings.UseUniqueFileName

End Class

End Namespace
