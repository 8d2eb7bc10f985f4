' Buffers messages in memory and, on termination, mails the whole buffer through
' talnotec.smtp.SmtpClient with the server, addresses and subject from the settings. Its own
' EventLogType rises with the worst level seen and goes into the subject.
Namespace logwriter

Public Class SBLogWriterToSmtp
    Inherits SBLogWriterToLimitedMemory
    Private _smtpSettings As ISBLogWriterToSmtpSettings
    Public Property EventLogType As EventLogEntryType = EventLogEntryType.Information

    Private Shared _LastWritten As DateTime

    Public Overrides Property LastWritten As DateTime
        Get
            Return _LastWritten
        End Get
        Set(value As DateTime)
            _LastWritten = value
        End Set
    End Property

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

        ' Error always sets Error. Warning raises a non-Error type to Warning but never lowers
        ' Error.
        Select Case True
            Case (vLevel And LogTextLevel.Error) = LogTextLevel.Error
                Me.EventLogType = EventLogEntryType.Error
            Case (vLevel And LogTextLevel.Warning) = LogTextLevel.Warning
                If Me.EventLogType <> EventLogEntryType.Error Then
                    Me.EventLogType = EventLogEntryType.Warning

                End If

        End Select

    End Sub


    ''' <summary>
    ''' Nothing is sent for an empty buffer. {logtype} in the header becomes the type name, for
    ''' example Error. Any send failure is swallowed, leaving LastWritten unchanged.
    ''' </summary>
    Private Sub WriteEventLogIf()

        Dim aLogText As String = Me.ReadLog()

        If (aLogText.Length > 0) Then

            Dim aSmtpClient As New talnotec.smtp.SmtpClient
            With aSmtpClient
                .Host = _smtpSettings.SMTPServer
                .To = _smtpSettings.SendTo
                .From = _smtpSettings.SendFrom
                .Title = _smtpSettings.Header.Replace("{logtype}", Me.EventLogType.ToString)
                .Body = aLogText

                Try
                    .SendMessage()
                    Me.LastWritten = Now

                Catch ex As Exception
                End Try

            End With

        End If
    End Sub

    Sub New(ByVal vSmtpSettings As ISBLogWriterToSmtpSettings)
        MyBase.New()
        _smtpSettings = vSmtpSettings
        ' Lets the buffer grow to 32767 characters before trimming.
        Me.MaxLength = Short.MaxValue
        ' The base Append filters by this mask, so only passing levels reach the mail.
        Me.LogLevelMask = _smtpSettings.LogLevelMask
    End Sub


    Sub New()
        Me.New(New SBLogWriterToSmtpSettings)
    End Sub
End Class

End Namespace
