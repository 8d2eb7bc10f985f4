' Buffers messages in memory like the limited-memory writer. On termination it writes the whole
' buffer as a single Windows event log entry. The entry type rises with the worst level seen and
' is kept in the settings object passed to the constructor.
Namespace logwriter
Public Class SBLogWriterToEventLog
    Inherits SBLogWriterToLimitedMemory

    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property


    Public Property EventLogSettings As ISBLogWriterToEventLogSettings


    Public Overrides Function EnterMark() As String
        Return Environment.NewLine
    End Function


    Public Overrides Sub TerminateLogWriter()
        WriteEventLogIf()
    End Sub

    Public Overrides Sub AppendToCurrentWriter(
        ByVal vText As String,
        ByVal vValue As String,
        ByVal vLevel As LogTextLevel)
        MyBase.AppendToCurrentWriter(vText, vValue, vLevel)

        ' Select Case True takes the first true case, so Error always wins. Warning raises only a
        ' non-Error type, and the type never goes back down.
        Select Case True
            Case (vLevel And LogTextLevel.Error) = LogTextLevel.Error
                EventLogSettings.EventLogType = EventLogEntryType.Error
            Case (vLevel And LogTextLevel.Warning) = LogTextLevel.Warning
                If EventLogSettings.EventLogType <> EventLogEntryType.Error Then
                    EventLogSettings.EventLogType = EventLogEntryType.Warning

                End If

        End Select

    End Sub


    ''' <summary>
    ''' An empty buffer writes nothing. A SecurityException from the write is swallowed, and
    ''' LastWritten then stays unchanged.
    ''' </summary>
    Private Sub WriteEventLogIf()

        Dim aLogText As String = Me.ReadLog()

        If (aLogText.Length > 0) Then

            Try
                Common.Bus.SBEventLog.WriteToEventLog(
                    aLogText,
                    EventLogSettings.AppName,
                    Me.EventLogSettings.EventLogType)
                Me.LastWritten = Now
            Catch ex As System.Security.SecurityException
            End Try

        End If
    End Sub
    Sub New(
        ByVal settings As ISBLogWriterToEventLogSettings)
        EventLogSettings = settings
        ' Raises the buffer limit from 10000 to 32767 characters before trimming starts.
        Me.MaxLength = Short.MaxValue
    End Sub

    Sub New()
        Me.New(New SBLogWriterToEventLogSettings)
    End Sub

End Class
End Namespace
