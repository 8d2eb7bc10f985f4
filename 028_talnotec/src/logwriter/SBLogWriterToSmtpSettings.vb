' Plain SMTP writer settings. Header may contain {logtype}, and LogLevelMask defaults to None, so
' every level is mailed.
Namespace logwriter

Public Class SBLogWriterToSmtpSettings
    Implements ISBLogWriterToSmtpSettings

    Public Property Header As String Implements ISBLogWriterToSmtpSettings.Header
    Public Property SendFrom As String Implements ISBLogWriterToSmtpSettings.SendFrom
    Public Property SendTo As String Implements ISBLogWriterToSmtpSettings.SendTo
    Public Property SMTPServer As String Implements ISBLogWriterToSmtpSettings.SMTPServer
    Public Property LogLevelMask As SBLogWriterBase.LogTextLevel = SBLogWriterBase.LogTextLevel.None Implements ISBLogWriterToSmtpSettings.LogLevelMask

End Class

End Namespace
