Namespace logwriter

Public Class SBLogWriterToEventLogSettings
    Implements ISBLogWriterToEventLogSettings


    ''' <summary>
    ''' Defaults. EventLogType starts at Information and is raised by the writer as warnings and
    ''' errors arrive.
    ''' </summary>
    Public Property AppName As String = "Talnotec" Implements ISBLogWriterToEventLogSettings.AppName
    Public Property EventLogType As EventLogEntryType = EventLogEntryType.Information Implements ISBLogWriterToEventLogSettings.EventLogType

    ''' <summary>
    ''' The entry type the writer starts from: the name callers set EventLogType under.
    ''' </summary>
    Public Property EventLogDefaultType As EventLogEntryType
        Get
            Return EventLogType
        End Get
        Set(value As EventLogEntryType)
            EventLogType = value
        End Set
    End Property

End Class

End Namespace
