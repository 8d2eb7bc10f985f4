Namespace logwriter

''' <summary>
''' Settings the event log writer reads: the source name and the entry type, which the writer
''' raises as warnings and errors arrive.
''' </summary>
Public Interface ISBLogWriterToEventLogSettings
    Property AppName As String
    Property EventLogType As EventLogEntryType
End Interface

''' <summary>
''' Settings the file writer reads when it is built from a settings object.
''' </summary>
Public Interface ISBLogWriterToFileSettings
    Property DeleteOlderDayLimit As Integer
    Property FileName As String
    Property UseUniqueFileName As Boolean
End Interface

''' <summary>
''' Settings the SMTP writer reads when it mails its buffer.
''' </summary>
Public Interface ISBLogWriterToSmtpSettings
    Property Header As String
    Property SendFrom As String
    Property SendTo As String
    Property SMTPServer As String
    Property LogLevelMask As SBLogWriterBase.LogTextLevel
End Interface

''' <summary>
''' Settings the wrapper reads: which writers it creates.
''' </summary>
Public Interface ISBLogWriterWrapperSettings
    Property LogWriterTargetMask As SBLogWriterWrapper.EventLogTargets
End Interface

End Namespace
