Namespace logwriter

Public Class SBLogWriterToEventLogSettings
    Implements ISBLogWriterToEventLogSettings


    ''' <summary>
    ''' Defaults. EventLogType starts at Information and is raised by the writer as warnings and
    ''' errors arrive.
    ''' </summary>
    Public Property AppName As String = "Talnotec" Implements ISBLogWriterToEventLogSettings.AppName
    Public Property EventLogType As EventLogEntryType = EventLogEntryType.Information Implements ISBLogWriterToEventLogSettings.EventLogType

End Class

End Namespace
