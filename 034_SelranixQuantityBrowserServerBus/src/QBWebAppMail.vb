Imports System.Net.Mail

Public Class QBWebAppMail
    Implements IDisposable

    Private _AppBus As QBWebAppBus

    Public Sub New(voAppBus As QBWebAppBus)
        _AppBus = voAppBus
    End Sub

    Public Sub SendMailMessage(voMessage As MailMessage)
        ' Mono's SmtpClient does not read the configured smtp section itself.
        Dim smtpSection = CType(System.Configuration.ConfigurationManager.GetSection("system.net/mailSettings/smtp"), System.Net.Configuration.SmtpSection)
        Dim smtpClient As New SmtpClient(smtpSection.Network.Host, smtpSection.Network.Port) With {
            .DeliveryMethod = smtpSection.DeliveryMethod, .PickupDirectoryLocation = smtpSection.SpecifiedPickupDirectory.PickupDirectoryLocation}

        smtpClient.Send(voMessage)

    End Sub

    Public Function CreateMailMessage() As MailMessage
        Dim returnValue As New MailMessage With {
            .From = New MailAddress(_AppBus.SettingsCustomer.SMTPSenderEmail, _AppBus.SettingsCustomer.SMTPSenderName),
            .DeliveryNotificationOptions = DeliveryNotificationOptions.Never}

        Return returnValue
    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                _AppBus = Nothing

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
