' Sends one email through an SMTP server and reports the result through the MailSend event instead
' of throwing. The public SendEmailMessage overloads accept single address strings or ArrayLists,
' with or without attachments and an HTML flag. Each one wraps its inputs in ArrayLists and fills
' in defaults, then calls the private SendEmail. SendEmail joins the addresses, builds the
' MailMessage, adds attachments, sets up a fresh SmtpClient with credentials and SSL, and sends.
' Any exception inside it becomes a failure event, and both the message and the client are
' disposed afterwards.
Imports System.Net.Mail

Public Class SmtpSender

    ''' <summary>
    ''' Replaced by a new client on every SendEmail call and disposed in its Finally block, so it
    ''' only refers to the client of the latest send.
    ''' </summary>
    Private WithEvents mySmtpClient As SmtpClient

    ''' <summary>
    ''' Dest is always added, even when empty, but Cc and Bcc are added only when Len is above zero,
    ''' so empty or Nothing strings leave those lists empty. The body is plain text and there are no
    ''' attachments.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As String,
            ByVal Cc As String,
            ByVal Bcc As String,
            ByVal Subject As String,
            ByVal Message As String,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25)

        Dim DestArray As New ArrayList
        DestArray.Add(Dest)

        Dim CCArray As New ArrayList
        If Len(Cc) > 0 Then CCArray.Add(Cc)

        Dim BccArray As New ArrayList
        If Len(Bcc) > 0 Then BccArray.Add(Bcc)

        Dim FileAttachArray As New ArrayList

        SendEmail(
            SmtpHost,
            From,
            DestArray,
            CCArray,
            BccArray,
            Subject,
            Message,
            FileAttachArray,
            False,
            useSsl,
            hostUserName,
            hostPassword,
        smtpPort
            )

    End Sub

    ''' <summary>
    ''' Same as the overload above, but with one attachment path; an empty path is skipped later in
    ''' SendEmail.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As String,
            ByVal Cc As String,
            ByVal Bcc As String,
            ByVal Subject As String,
            ByVal Message As String,
            ByVal FileAttach As String,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25)

        Dim DestArray As New ArrayList
        DestArray.Add(Dest)

        Dim CCArray As New ArrayList
        If Len(Cc) > 0 Then CCArray.Add(Cc)

        Dim BccArray As New ArrayList
        If Len(Bcc) > 0 Then BccArray.Add(Bcc)

        Dim FileAttachArray As New ArrayList
        FileAttachArray.Add(FileAttach)

        SendEmail(
            SmtpHost,
            From,
            DestArray,
            CCArray,
            BccArray,
            Subject,
            Message,
            FileAttachArray,
            False,
            useSsl,
            hostUserName,
            hostPassword,
            smtpPort
        )

    End Sub

    ''' <summary>
    ''' Takes caller-built address lists and sends plain text with an empty attachment list.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As ArrayList,
            ByVal Cc As ArrayList,
            ByVal Bcc As ArrayList,
            ByVal Subject As String,
            ByVal Message As String,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25
        )

        Dim FileAttach As ArrayList = New ArrayList

        SendEmail(
            SmtpHost,
            From,
            Dest,
            Cc,
            Bcc,
            Subject,
            Message,
            FileAttach,
            False,
            useSsl,
            hostUserName,
            hostPassword,
            smtpPort
        )
    End Sub

    ''' <summary>
    ''' Same as the list overload above, but the caller chooses whether the body is HTML.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As ArrayList,
            ByVal Cc As ArrayList,
            ByVal Bcc As ArrayList,
            ByVal Subject As String,
            ByVal Message As String,
            ByVal bBodyAsHTML As Boolean,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25
        )

        Dim FileAttach As ArrayList = New ArrayList

        SendEmail(
            SmtpHost,
            From,
            Dest,
            Cc,
            Bcc,
            Subject,
            Message,
            FileAttach,
            bBodyAsHTML,
            useSsl,
            hostUserName,
            hostPassword,
            smtpPort
        )
    End Sub

    ''' <summary>
    ''' Sends plain text; the attachment paths are checked and attached in SendEmail.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As ArrayList,
            ByVal Cc As ArrayList,
            ByVal Bcc As ArrayList,
            ByVal Subject As String,
            ByVal Message As String,
            ByVal FileAttach As ArrayList,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25
    )

        SendEmail(
            SmtpHost,
            From,
            Dest,
            Cc,
            Bcc,
            Subject,
            Message,
            FileAttach,
            False,
            useSsl,
            hostUserName,
            hostPassword,
            smtpPort
        )
    End Sub

    ''' <summary>
    ''' Passes every argument straight through, so it is the overload closest to SendEmail.
    ''' </summary>
    Public Sub SendEmailMessage(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As ArrayList,
            ByVal Cc As ArrayList,
            ByVal Bcc As ArrayList,
            ByVal Subject As String,
            ByVal Message As String,
            ByVal FileAttach As ArrayList,
            ByVal bBodyAsHTML As Boolean,
            Optional ByVal useSsl As Boolean = False,
            Optional ByVal hostUserName As String = "",
            Optional ByVal hostPassword As String = "",
            Optional ByVal smtpPort As Integer = 25
    )

        SendEmail(
            SmtpHost,
            From,
            Dest,
            Cc,
            Bcc,
            Subject,
            Message,
            FileAttach,
            bBodyAsHTML,
            useSsl,
            hostUserName,
            hostPassword,
            smtpPort
        )
    End Sub

    ''' <summary>
    ''' All overloads end here, and errors are reported only through MailSend, never thrown to the
    ''' caller.
    ''' </summary>
    Private Sub SendEmail(
            ByVal SmtpHost As String,
            ByVal From As String,
            ByVal Dest As ArrayList,
            ByVal CC As ArrayList,
            ByVal Bcc As ArrayList,
            ByVal Subject As String,
            ByVal Message As String,
            ByVal FileAttach As ArrayList,
            ByVal bBodyAsHTML As Boolean,
            ByVal useSsl As Boolean,
            ByVal hostUserName As String,
            ByVal hostPassword As String,
            ByVal smtpPort As Integer
    )

        ' These start as empty strings so the Catch message can still use them when a failure
        ' happens before they are filled.
        Dim DestList As String = ""
        Dim emailSubject As String = ""
        Dim CcList As String = ""
        Dim BccList As String = ""

        Dim Msg As MailMessage = Nothing

        Try

            ' Joins trimmed addresses with ", " and then cuts the last two characters, for example
            ' " a@x " and "b@y" give "a@x, b@y". An empty Dest list leaves "" here, so Mid gets a
            ' length of -2 and throws, which is reported as a failed send.
            For Each oneDest As String In Dest
                DestList = DestList & oneDest.Trim & ", "
            Next oneDest
            DestList = Mid(DestList, 1, Len(DestList) - 2)

            For Each oneDest As String In CC
                CcList = CcList & oneDest.Trim & ", "
            Next oneDest
            ' The length check stops an empty CC list from reaching Mid with a negative length.
            If Len(CcList) > 0 Then CcList = Mid(CcList, 1, Len(CcList) - 2)

            For Each oneDest As String In Bcc
                BccList = BccList & oneDest.Trim & ", "
            Next oneDest
            If Len(BccList) > 0 Then BccList = Mid(BccList, 1, Len(BccList) - 2)

            emailSubject = Subject

            ' The To string is parsed as a comma-separated list, so a malformed address throws
            ' here and ends up in the Catch.
            Msg = New MailMessage(From.Trim, DestList)
            With Msg
                ' CC.Add and Bcc.Add also parse the joined comma-separated string into separate
                ' addresses.
                If Len(CcList) > 0 Then .CC.Add(CcList)
                If Len(BccList) > 0 Then .Bcc.Add(BccList)

                ' Encoding.Default is the machine's default encoding, so the body bytes depend on
                ' where this runs.
                .BodyEncoding = System.Text.Encoding.Default
                .Subject = Subject.Trim
                ' The body is trimmed and always ends with a CRLF.
                .Body = Message.Trim & vbCrLf
                .Priority = MailPriority.Normal

                .IsBodyHtml = bBodyAsHTML

            End With

            ' Empty paths are skipped. A missing file throws before any connection is made, and
            ' its message names the path in the failure event.
            For Each oneAttach As String In FileAttach

                If oneAttach <> "" Then
                    If System.IO.File.Exists(oneAttach) = False Then
                        Throw New ApplicationException("Attachment file could not be reached - " & oneAttach)
                    End If

                    Dim Attach As System.Net.Mail.Attachment = New System.Net.Mail.Attachment(oneAttach)

                    Msg.Attachments.Add(Attach)
                End If
            Next oneAttach

            ' A new client is built for each send from the given host and port.
            Me.mySmtpClient = New System.Net.Mail.SmtpClient(SmtpHost, smtpPort)

            If hostUserName.Length > 0 Then
                mySmtpClient.UseDefaultCredentials = False
                Dim domain As String = String.Empty
                Dim usernameAndDomain() As String = hostUserName.Split("\".ToCharArray)

                If usernameAndDomain.Count > 1 Then
                    domain = usernameAndDomain(0)
                    hostUserName = usernameAndDomain(1)

                    mySmtpClient.Credentials = New System.Net.NetworkCredential(hostUserName, hostPassword, domain)

                Else
                    mySmtpClient.Credentials = New System.Net.NetworkCredential(hostUserName, hostPassword)

                End If

            Else
                mySmtpClient.UseDefaultCredentials = True
            End If

            ' SmtpClient's EnableSsl uses STARTTLS on the chosen port rather than a connection
            ' that starts encrypted.
            mySmtpClient.EnableSsl = useSsl

            ' Send blocks until the server accepts or rejects the message; any failure throws into
            ' the Catch.
            mySmtpClient.Send(Msg)

            ' Raised only after Send returns, and it names the subject and the joined To list.
            RaiseEvent MailSend(True, "Email '" & emailSubject.Trim & "' sent to " & DestList)

        Catch e As Exception

            ' Every exception from the Try becomes a failure event carrying its message, so
            ' callers learn of failure only by handling MailSend.
            RaiseEvent MailSend(False, "Error sending email '" & emailSubject.Trim & "' to " & DestList & ", Error: " & e.Message)

        Finally
            ' Disposing the message also releases its attachments and their open file handles.
            If Msg IsNot Nothing Then Msg.Dispose()
            If mySmtpClient IsNot Nothing Then mySmtpClient.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' SendOk tells success from failure, and SendMessage holds readable text that includes the
    ''' subject and recipients.
    ''' </summary>
    Public Event MailSend(ByVal SendOk As Boolean,
                ByVal SendMessage As String
            )


End Class
