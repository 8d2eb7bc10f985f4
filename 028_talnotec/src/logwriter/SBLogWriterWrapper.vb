' Fans each message out to child writers chosen by a target bit mask at construction. The wrapper
' runs its own filter and time stamp in Append, then calls each child's Append, so each child
' applies its own mask and stamp again. LastWritten reads the first child and writes to all
' children. Terminating disposes every child, which sends the mail, writes the event entry or
' closes the file.
Namespace logwriter
Public Class SBLogWriterWrapper
    Inherits SBLogWriterBase
    Public EventLogWriterList As List(Of SBLogWriterBase) = New List(Of SBLogWriterBase)
    Public LogWriterToSmtpSettings As ISBLogWriterToSmtpSettings
    ''' <summary>
    ''' The same object goes to the event log child, so the entry type it raises can be read here.
    ''' </summary>
    Public LogWriterToEventLogSettings As ISBLogWriterToEventLogSettings

    Public Overrides Property LastWritten As Date
        Get
            ' Returns the default Date value when there are no children.
            Dim aLastWritten As Date
            For Each aEventLogWriter As SBLogWriterBase In EventLogWriterList
                aLastWritten = aEventLogWriter.LastWritten
                Exit For
            Next
            Return aLastWritten
        End Get
        Set(value As Date)
            For Each aEventLogWriter As SBLogWriterBase In EventLogWriterList
                aEventLogWriter.LastWritten = value
            Next
        End Set
    End Property

    Public Enum EventLogTargets
        None = 0
        SMTP = 1
        Console = 2
        EventLog = 4
        File = 8
    End Enum


    Public Overrides Function EnterMark() As String
        Return Environment.NewLine
    End Function

    Public Sub New(
            LogWriterWrapperSettings As ISBLogWriterWrapperSettings,
            smtpSettings As ISBLogWriterToSmtpSettings,
            eventLogSettings As ISBLogWriterToEventLogSettings,
            fileSettings As ISBLogWriterToFileSettings)


        LogWriterToSmtpSettings = smtpSettings
        LogWriterToEventLogSettings = eventLogSettings


        ' Children are added in the order SMTP, event log, console, file. Mask 10 (Console 2 +
        ' File 8) creates a console writer and a file writer.
        If CBool(LogWriterWrapperSettings.LogWriterTargetMask And EventLogTargets.SMTP) Then
            EventLogWriterList.Add(New SBLogWriterToSmtp(smtpSettings))

        End If
        If CBool(LogWriterWrapperSettings.LogWriterTargetMask And EventLogTargets.EventLog) Then
            EventLogWriterList.Add(New SBLogWriterToEventLog(eventLogSettings))

        End If
        If CBool(LogWriterWrapperSettings.LogWriterTargetMask And EventLogTargets.Console) Then
            EventLogWriterList.Add(New SBLogWriterToConsole)

        End If

        If CBool(LogWriterWrapperSettings.LogWriterTargetMask And EventLogTargets.File) Then
            EventLogWriterList.Add(New SBLogWriterToFile(fileSettings))

        End If
    End Sub

    ''' <summary>
    ''' Dispose runs each child's TerminateLogWriter once. The list is then Nothing, so any later
    ''' append fails.
    ''' </summary>
    Public Overrides Sub TerminateLogWriter()

        If Not IsNothing(EventLogWriterList) Then

            For Each aEventLogWriter As SBLogWriterBase In EventLogWriterList
                aEventLogWriter.Dispose()
                aEventLogWriter = Nothing
            Next
        End If

        EventLogWriterList = Nothing
    End Sub

    Public Overrides Sub AppendToCurrentWriter(ByVal vText As String,
                                               ByVal vValue As String,
                                               ByVal vLevel As LogTextLevel)

        For Each aEventLogWriter As SBLogWriterBase In EventLogWriterList
            aEventLogWriter.Append(vText, vValue, vLevel)
        Next

    End Sub

End Class
End Namespace
