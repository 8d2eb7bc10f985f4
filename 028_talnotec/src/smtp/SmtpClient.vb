' Sends a mail message through System.Net.Mail, either as a plain body with file attachments or as
' an S/MIME payload that is signed and then encrypted. Callers set the address, content and
' certificate properties, then call SendMessage, which picks the path by whether
' EncryptCertificate is empty. On the secure path, buildMessageContent produces the MIME parts,
' signed adds a detached PKCS #7 signature, and encrypt envelopes the result for the encryption
' certificate as an alternate view. Certificates are looked up by subject name in the current
' user's store each time they are needed.
Imports System
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Namespace smtp


  Public Class SmtpClient

    Public Property Host() As String
      Get
        Return _host
      End Get
      Set(ByVal value As String)
        _host = value
      End Set
    End Property
    Private _host As String

    Public Property Port() As Integer
      Get
        Return _port
      End Get
      Set(ByVal value As Integer)
        _port = value
      End Set
    End Property
    ''' <summary>
    ''' Standard unauthenticated SMTP port by default.
    ''' </summary>
    Private _port As Integer = 25


    Public Property From() As String
      Get
        Return _from
      End Get
      Set(ByVal value As String)
        _from = value
      End Set
    End Property
    Private _from As String

    Public Property [To]() As String
      Get
        Return _to
      End Get
      Set(ByVal value As String)
        _to = value
      End Set
    End Property
    Private _to As String

    Public Property Title() As String
      Get
        Return _title
      End Get
      Set(ByVal value As String)
        _title = value
      End Set
    End Property
    Private _title As String

    Public Property Body() As String
      Get
        Return _body
      End Get
      Set(ByVal value As String)
        _body = value
      End Set
    End Property
    Private _body As String

    Public Property Attachments() As List(Of String)
      Get
        Return _attachments
      End Get
      Set(ByVal value As List(Of String))
        _attachments = value
      End Set
    End Property
    ''' <summary>
    ''' Holds file paths; the files are read when the message is built.
    ''' </summary>
    Private _attachments As New List(Of String)

    Public Property EncryptCertificate() As String
      Get
        Return _encryptCertificate
      End Get
      Set(ByVal value As String)
        _encryptCertificate = value
      End Set
    End Property
    ''' <summary>
    ''' An empty value selects the plain path. Otherwise both certificate properties are subject
    ''' names searched for in the store.
    ''' </summary>
    Private _encryptCertificate As String = String.Empty

    Public Property SignerCertificate() As String
      Get
        Return _signerCertificate
      End Get
      Set(ByVal value As String)
        _signerCertificate = value
      End Set
    End Property
    Private _signerCertificate As String = String.Empty

    Private mailsent As Boolean = False

    Private Sub SendCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
      ' Handles the client's SendCompleted event: it reports cancellation, failure or success on
      ' the console and sets mailsent.
      Dim token As String = CStr(e.UserState)

      If (e.Cancelled) Then
        Console.WriteLine("[{0}] Send cancelled", token)
      ElseIf (Not (e.Error Is Nothing)) Then
        Console.WriteLine("[{0}] Send fail", token)
      Else
        Console.WriteLine("Message sent")
      End If

      mailsent = True

    End Sub

    Public Sub SendMessage()

      Dim message As MailMessage = New MailMessage()
      message.Subject = Title

      'Assign From
      message.From = New MailAddress([From])

      'Assign To. If the recipients separated by semicolons.
      Dim Recipients() = [To].Split(";")
      ' Pieces from splitting on ";" are not trimmed, and each must parse as an address or
      ' MailAddress throws.
      For Each Email As String In Recipients
        message.[To].Add(New MailAddress(Email))
      Next
      ' On the plain path, body and attachments go straight onto the message. On the secure path
      ' they travel only inside the encrypted view.
      If EncryptCertificate = String.Empty Then
        'Assign Content
        message.Body = Body

        'Assign Attachment
        If Attachments.Count Then
          For Each attachmentPath As String In Attachments
            ' Each file is attached with a generic binary content type.
            Dim attachment As Attachment = New Attachment(attachmentPath, "application/octet-stream")
            message.Attachments.Add(attachment)
          Next
        End If
      Else
        message.AlternateViews.Add(encrypt(signed(buildMessageContent())))
      End If

      ' No credentials are supplied, so the server must accept mail from this host without
      ' authentication.
      Dim client As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient(Host, Port)
      client.UseDefaultCredentials = False
      AddHandler client.SendCompleted, AddressOf SendCompleted
      Dim token As String = "Sending Message"
      Try
        ' Send is synchronous and throws on failure. The Finally disposes the message, which also
        ' releases its attachments and views, and then the client.
        client.Send(message)

        mailsent = False
        Console.WriteLine(vbLf & "Sending Message to " + [To])
      Finally
        message.Dispose()
        client.Dispose()
      End Try

    End Sub

    ' Builds the mail message content
    Public Function buildMessageContent() As String

      ' signed declares this boundary in its header, and each delimiter line puts "--" in front of
      ' it, as MIME requires. The HTML body part comes first, then one base64 part per attachment
      ' named from FileInfo. The closing delimiter ends in "--".
      Dim boundary As String = "--PTBoundry=2"
      Dim buildstring As StringBuilder = New StringBuilder()

      buildstring.Append(vbCrLf & vbCrLf)
      buildstring.Append("--" + boundary + vbCrLf)
      buildstring.Append("Content-Type: text/html; charset=us-ascii" + vbCrLf)
      buildstring.Append("Content-Transfer-Encoding: ")
      buildstring.Append("7bit")
      buildstring.Append(vbCrLf & vbCrLf)
      buildstring.Append(Body)
      buildstring.Append(vbCrLf)

      'Add multiple attachments
      For Each Attachment As String In Attachments
        Dim fInfo As FileInfo = New FileInfo(Attachment)
        buildstring.Append("--" + boundary + vbCrLf)
        buildstring.Append("Content-Type: ")
        buildstring.Append("application/octet-stream;")
        buildstring.Append("name=" + fInfo.Name + vbCrLf)
        buildstring.Append("Content-Transfer-Encoding: base64" + vbCrLf & vbCrLf)
        ' Each attachment is read whole into memory before it is encoded.
        Dim bytes As Byte() = File.ReadAllBytes(Attachment)
        Dim attachString As String = Convert.ToBase64String(bytes, Base64FormattingOptions.InsertLineBreaks)
        buildstring.Append(attachString)
        buildstring.Append(vbCrLf & vbCrLf)
      Next

      buildstring.Append("--" + boundary)
      buildstring.Append("--" + vbCrLf)
      Return buildstring.ToString()

    End Function

    Public Function signed(Content As String) As String

      ' Prepends the multipart/mixed header to the content and signs exactly that text. It then
      ' builds a two-part body: the signed text, and the base64 signature as smime.p7s. The parts
      ' are separated by the boundary that encrypt's multipart/signed header declares.
      Dim boundary As String = "--PTBoundry=2"
      Dim signedBoundary As String = "--PTBoundry=3"

      Dim buildstring As StringBuilder = New StringBuilder()
      buildstring.Append("Content-Type: ")
      buildstring.Append("multipart/mixed;")
      buildstring.Append(" boundary=" + Chr(34) + boundary + Chr(34) + vbCrLf)
      buildstring.Append("Content-Transfer-Encoding: ")
      buildstring.Append(System.Net.Mime.TransferEncoding.SevenBit)
      buildstring.Append(vbCrLf)
      buildstring.Append(Content)

      ' The signature covers buildstring's text, which is then written verbatim as the first part.
      ' The two must stay identical, character for character.
      Dim signature As Byte() = GetSignature(buildstring.ToString(), GetCertificateFromStore(SignerCertificate), GetCertificateFromStore(EncryptCertificate))
      Dim signedBuilder As StringBuilder = New StringBuilder()
      signedBuilder.Append("--" + signedBoundary + vbCrLf)
      signedBuilder.Append(buildstring.ToString() + vbCrLf)
      signedBuilder.Append("--" + signedBoundary + vbCrLf)
      signedBuilder.Append("Content-Type: application/x-pkcs7-signature; name=" + Chr(34) + "smime.p7s" + Chr(34) + vbCrLf)
      signedBuilder.Append("Content-Transfer-Encoding: base64" + vbCrLf)
      signedBuilder.Append("Content-Disposition: attachment; filename=" + Chr(34) + "smime.p7s" + Chr(34) + vbCrLf & vbCrLf)
      signedBuilder.Append(Convert.ToBase64String(signature))
      signedBuilder.Append(vbCrLf & vbCrLf)
      signedBuilder.Append("--" + signedBoundary)
      signedBuilder.Append("--" + vbCrLf)

      Return signedBuilder.ToString()

    End Function

    Public Function encrypt(content As String) As AlternateView

      ' Adds the multipart/signed header and encrypts the whole text for the encryption
      ' certificate. The CMS bytes are wrapped in an alternate view typed as enveloped S/MIME and
      ' sent base64-encoded. The view owns the MemoryStream, which is released when the message is
      ' disposed.
      Dim boundary As String = "--PTBoundry=3"

      Dim buildstring As StringBuilder = New StringBuilder()
      buildstring.Append("Content-Type: ")
      buildstring.Append("multipart/signed; ")
      buildstring.Append("boundary=" + Chr(34) + boundary + Chr(34) + "; protocol=" + Chr(34) + "application/x-pkcs7-signature" + Chr(34) + "; micalg=SHA1; ")
      buildstring.Append(vbCrLf)
      buildstring.Append("Content-Transfer-Encoding: ")
      buildstring.Append(System.Net.Mime.TransferEncoding.SevenBit)
      buildstring.Append(vbCrLf & vbCrLf)
      buildstring.Append(content)

      Dim encryptedBuffer As Byte() = DoEncrypt(buildstring.ToString(), GetCertificateFromStore(EncryptCertificate))
      Dim xmlStream As MemoryStream = New MemoryStream(encryptedBuffer)
      Dim view As AlternateView = New AlternateView(xmlStream, "application/pkcs7-mime; smime-type=enveloped-data;name=smime.p7m")
      view.TransferEncoding = System.Net.Mime.TransferEncoding.Base64

      Return view

    End Function

    Public Function DoEncrypt(message As String, encryptionCertificates As X509Certificate2) As Byte()

      ' ASCII encoding turns any non-ASCII character into "?", in line with the us-ascii charset
      ' declared for the body part.
      Dim messageBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(message)
      Dim envelope As EnvelopedCms = New EnvelopedCms(New ContentInfo(messageBytes))
      ' The recipient is identified by issuer and serial number, and Encode returns the encoded
      ' enveloped CMS bytes.
      Dim recipient As CmsRecipient = New CmsRecipient(SubjectIdentifierType.IssuerAndSerialNumber, encryptionCertificates)
      envelope.Encrypt(recipient)
      Return envelope.Encode()

    End Function

    Public Function GetCertificateFromStore(subjectName As String) As X509Certificate2

      ' This constructor opens the current user's personal store. Only certificates valid now are
      ' kept, then those whose subject name contains subjectName, and the first is returned, or
      ' Nothing. The store is closed in Finally even after a Return.
      Dim store As X509Store = New X509Store(StoreLocation.CurrentUser)
      Try

        store.Open(OpenFlags.ReadOnly)
        Dim certificates As X509Certificate2Collection = store.Certificates
        Dim validCertificates As X509Certificate2Collection = certificates.Find(X509FindType.FindByTimeValid, DateTime.Now, False)
        Dim subjectNameEligibleCertificates As X509Certificate2Collection = validCertificates.Find(X509FindType.FindBySubjectName, subjectName, False)

        If subjectNameEligibleCertificates.Count = 0 Then
          Return Nothing
        End If

        Return subjectNameEligibleCertificates(0)

      Finally
        store.Close()
      End Try

    End Function

    Public Function GetSignature(message As String, signingCertificate As X509Certificate2, encryptionCertificate As X509Certificate2) As Byte()

      Dim messageBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(message)
      Dim contentInfo As ContentInfo = New ContentInfo(messageBytes)
      ' True makes the signature detached: the encoded result carries the signature and
      ' certificates but not the message, which travels as the first MIME part.
      Dim signedCms As SignedCms = New SignedCms(contentInfo, True)
      Dim signer As CmsSigner = New CmsSigner(SubjectIdentifierType.IssuerAndSerialNumber, signingCertificate)
      ' WholeChain adds the signer's certificate chain. When the encryption certificate is found,
      ' it is added as well, so the recipient receives it with the signature.
      signer.IncludeOption = X509IncludeOption.WholeChain

      If Not (encryptionCertificate Is Nothing) Then
        signer.Certificates.Add(encryptionCertificate)
      End If

      ' Records the current time as a signed attribute.
      Dim signingTime As Pkcs9SigningTime = New Pkcs9SigningTime()
      signer.SignedAttributes.Add(signingTime)
      signedCms.ComputeSignature(signer)

      Return signedCms.Encode()

    End Function

  End Class

End Namespace
