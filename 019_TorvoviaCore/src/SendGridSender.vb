' Builds, attaches files to and sends email messages through the SendGrid client library. One of
' the CreateMailMessage overloads fills the shared MailMessage property, and AddAttachment and
' SendMailMessageAsync then act on that same message, so a message must be created before either
' is called. The SendEmail overloads run the whole chain through Execute: create, attach files
' read from disk, then send synchronously. Every send outcome is reported both as an IMethodResult
' and through the MailSend event.
Imports Torvovia.Interfaces

Public Class SendGridSender
    Private _MailMessage As SendGrid.Helpers.Mail.SendGridMessage

    Public Property MailMessage() As SendGrid.Helpers.Mail.SendGridMessage
        Get
            Return _MailMessage
        End Get
        Set(ByVal value As SendGrid.Helpers.Mail.SendGridMessage)
            _MailMessage = value
        End Set
    End Property

    Public Event MailSend(ByVal SendOk As Boolean, ByVal SendMessage As String)
    ''' <summary>
    ''' Shared by every SendGridClient that SendMailMessageAsync creates.
    ''' </summary>
    Public Shared ReadOnly Property ApiKey As String
        Get
            Return "YOUR_SENDGRID_API_KEY"
        End Get
    End Property

    ''' <summary>
    ''' Builds a plain-text message only, since an empty HTML body is passed to the helper; the
    ''' optional BCC is added only when it is not blank.
    ''' </summary>
    Public Sub CreateMailMessage(ByVal fromAddress As String, ByVal subject As String, ByVal content As String, ByVal toAddress As List(Of String), Optional bccAddress As String = "")
        Dim eFrom = New SendGrid.Helpers.Mail.EmailAddress(fromAddress)
        Dim eTo As New List(Of SendGrid.Helpers.Mail.EmailAddress)
        For Each Address In toAddress
            If Not ValidateAddress(Address) Then Throw New Exception($"Destination{" email address is either blank or invalid. Please correct this first"}")
            eTo.Add(New SendGrid.Helpers.Mail.EmailAddress(Address))
        Next

        MailMessage = SendGrid.Helpers.Mail.MailHelper.CreateSingleEmailToMultipleRecipients(eFrom, eTo, subject.Trim(), content.Trim(), "")
        ' When the helper left no content part, a single-space plain-text part is added so the
        ' message has at least one content part.
        If MailMessage.Contents Is Nothing OrElse MailMessage.Contents.Count = 0 Then
            MailMessage.AddContent("text/plain", " ")
        End If
        If Not String.IsNullOrWhiteSpace(bccAddress) Then MailMessage.AddBcc(bccAddress, Nothing)
    End Sub
    ''' <summary>
    ''' Unlike the first overload, this one trims the sender and recipient addresses, carries a
    ''' sender display name and can add a CC address.
    ''' </summary>
    Public Sub CreateMailMessage(ByVal fromAddress As String, ByVal fromName As String, ByVal subject As String, ByVal content As String, ByVal toAddress As IEnumerable(Of String), ByVal isHtml As Boolean, Optional bccAddress As String = "", Optional ccAddress As String = "")
        Dim eFrom = New SendGrid.Helpers.Mail.EmailAddress(fromAddress.Trim, fromName)
        Dim eTo As New List(Of SendGrid.Helpers.Mail.EmailAddress)
        For Each Address In toAddress
            If Not ValidateAddress(Address) Then Throw New Exception($"Destination email address is either blank or invalid. Please correct this first")
            eTo.Add(New SendGrid.Helpers.Mail.EmailAddress(Address.Trim))
        Next
        ' Only one body is filled: with isHtml True the trimmed content becomes the HTML body and
        ' the plain-text body stays empty, and the reverse when it is False.
        Dim plainTextContent As String = If(isHtml, String.Empty, content.Trim)
        Dim htmlContent As String = If(isHtml, content.Trim(), String.Empty)

        MailMessage = SendGrid.Helpers.Mail.MailHelper.CreateSingleEmailToMultipleRecipients(eFrom, eTo, subject.Trim(), plainTextContent, htmlContent)
        If MailMessage.Contents Is Nothing OrElse MailMessage.Contents.Count = 0 Then
            MailMessage.AddContent("text/plain", " ")
        End If
        If Not String.IsNullOrWhiteSpace(ccAddress) Then MailMessage.AddCc(ccAddress, Nothing)
        If Not String.IsNullOrWhiteSpace(bccAddress) Then MailMessage.AddBcc(bccAddress, Nothing)
    End Sub

    ''' <summary>
    ''' Content is expected to be Base64 text, as Execute supplies; an empty contentType leaves the
    ''' attachment type unset.
    ''' </summary>
    Public Sub AddAttachment(ByVal filename As String, ByVal content As String, ByVal contentType As String)
        Dim attachment As New SendGrid.Helpers.Mail.Attachment

        attachment.Filename = filename
        attachment.Content = content
        If contentType.Length > 0 Then attachment.Type = contentType

        MailMessage.AddAttachment(attachment)
    End Sub

    Public Sub SendEmail(ByVal fromAddress As String, ByVal subject As String, ByVal content As String, ByVal toAddress As List(Of String))
        Call Execute(fromAddress, subject, content, toAddress, Nothing, "")
    End Sub

    Public Sub SendEmail(ByVal fromAddress As String, ByVal subject As String, ByVal content As String, ByVal toAddress As List(Of String), ByVal attachmentFileNames As List(Of String))
        Call Execute(fromAddress, subject, content, toAddress, attachmentFileNames, "")
    End Sub

    Public Sub SendEmail(ByVal fromAddress As String, ByVal subject As String, ByVal content As String, ByVal toAddress As List(Of String), ByVal attachmentFileNames As List(Of String), bccAddress As String)
        Call Execute(fromAddress, subject, content, toAddress, attachmentFileNames, bccAddress)
    End Sub

    ''' <summary>
    ''' Order matters: the message must exist before attachments are added. The IMethodResult from
    ''' SendMailMessage is discarded here, so callers of SendEmail learn the outcome only through
    ''' MailSend.
    ''' </summary>
    Private Sub Execute(ByVal fromAddress As String, ByVal subject As String, ByVal content As String, ByVal toAddress As List(Of String), Optional attachmentFileNames As List(Of String) = Nothing, Optional bccAddress As String = "")
        CreateMailMessage(fromAddress, subject, content, toAddress, bccAddress)

        If attachmentFileNames IsNot Nothing Then
            For Each AttachmentPath In attachmentFileNames
                Dim FileContent = Convert.ToBase64String(IO.File.ReadAllBytes(AttachmentPath))
                ' The path as given, not just the file name, becomes the attachment's file name.
                AddAttachment(AttachmentPath, FileContent, String.Empty)
            Next
        End If
        SendMailMessage()
    End Sub

    Public Shared Function ValidateAddress(ByVal address As String) As Boolean
        Dim strRegex As String
        address = address.Trim()
        If Len(address) < 1 Then
            ValidateAddress = False
            Exit Function
        End If

        'Checked to allow for plus signs
        strRegex = "^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$"
        ValidateAddress = System.Text.RegularExpressions.Regex.IsMatch(address, strRegex)
    End Function

    Public Async Function SendMailMessageAsync() As Task(Of IMethodResult)
        Dim Client = New SendGrid.SendGridClient(SendGridSender.ApiKey)
        Dim Response = Await Client.SendEmailAsync(Me.MailMessage)

        Dim r As IMethodResult

        ' Only 202 Accepted counts as success. Any other status, such as 400, has its body
        ' deserialized, and the body's values are joined by newlines into the error message.
        If Response.StatusCode <> Net.HttpStatusCode.Accepted Then
            Dim result As Dictionary(Of String, Object) = Await Response.DeserializeResponseBodyAsync(Response.Body)
            r = New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Failed to send email with response: {Response.StatusCode} {vbNewLine} {String.Join(vbNewLine, result.Values)}")
        Else
            r = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        ' Raised before the result is returned, so handlers run before the caller sees r.
        RaiseEvent MailSend(r.Result = IMethodResult.MethodResultStatus.Success, r.ErrorMessage)
        Return r
    End Function

    Public Function SendMailMessage() As IMethodResult
        ' Task.Run moves the await off the caller's synchronization context, so the blocking
        ' GetResult call does not deadlock on it. GetResult also rethrows any exception directly
        ' rather than wrapped in an AggregateException.
        Return Task.Run(Async Function() Await Me.SendMailMessageAsync()).GetAwaiter().GetResult()

    End Function

End Class
