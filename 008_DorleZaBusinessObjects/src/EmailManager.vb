''' <summary>
''' Builds and sends one email at a time, through either a SendGrid sender or an SMTP client, chosen
''' once in the constructor from the application settings. Callers must call CreateMailMessage
''' first, then add any attachments, then call SendMailMessage. In SMTP mode the later steps work on
''' the MailMessage that the first step stores. In SendGrid mode the message state lives in the held
''' sender. SMTP host, port and credentials are read at send time. Failures are appended to a text
''' log when error logging is on, and shared helpers check and split address strings.
''' </summary>
Public Class EmailManager

    Private _useSendGrid As Boolean
    ''' <summary>
    ''' There is one sender per manager, so a SendGrid message is built up across calls made on the
    ''' same object.
    ''' </summary>
    Private sendGridSender As Torvovia.Core.SendGridSender = New Torvovia.Core.SendGridSender
    Private ReadOnly _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _mail As System.Net.Mail.MailMessage

    Public Enum AttachmentType
        Report = 0
        File = 1
        Path = 2
        Stream = 3 ' value not given by any caller
    End Enum

    Private Const ValidationErr As String = " email address is either blank or invalid. Please correct this first"

    Protected _errorLogging As Boolean
    Protected _loggingPath As String

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        _sysArgs = sysArgs
        With Registry.AppReg(sysArgs)
            _useSendGrid = .UseSendGrid
            _errorLogging = .ErrorLoggingForInvoiceEmailing
            ' For example, a log path setting of C:\Logs gives C:\Logs\emailingLog.txt.
            _loggingPath = String.Format("{0}\emailingLog.txt", .InvoiceEmailingLogPath)
        End With
    End Sub

    ''' <summary>
    ''' Stays Nothing before CreateMailMessage and whenever SendGrid is in use, since only the SMTP
    ''' branch assigns it.
    ''' </summary>
    Public ReadOnly Property MailMessage
        Get
            Return _mail
        End Get
    End Property

    Protected Friend Sub CreateMailMessage(toAddress As List(Of String), body As String, subject As String, Optional fromAddress As String = "", Optional bccAddress As String = "", Optional isHtmlBody As Boolean = False)
        Try
            Dim senderProblem As String = String.Empty
            ' With no sender given, the user's email from user settings is used, and the error
            ' text points to the application settings instead.
            If String.IsNullOrEmpty(fromAddress) Then
                fromAddress = Registry.UserReg(_sysArgs).UserEmail
                senderProblem = String.Format("{0}{1}{2}", "Your sender", ValidationErr, " in the application settings.")
            Else
                senderProblem = "Invalid sender address"
            End If
            fromAddress = fromAddress.Trim

            If (ValidateAddress(fromAddress) = False) Then
                Throw New Exception(senderProblem)
            End If

            If _useSendGrid Then
                ' In SendGrid mode the destination and bcc addresses are passed on without the
                ' per-address check made in the SMTP branch. HTML bodies use the longer overload
                ' with an extra empty string argument.
                If isHtmlBody Then
                    sendGridSender.CreateMailMessage(fromAddress, "", subject, body, toAddress, isHtmlBody, bccAddress)
                Else
                    sendGridSender.CreateMailMessage(fromAddress, subject, body, toAddress, bccAddress)
                End If
            Else
                _mail = New System.Net.Mail.MailMessage
                With _mail
                    .From = New System.Net.Mail.MailAddress(fromAddress)
                    ' Each destination is validated before it is added, so one bad address aborts
                    ' the message. The address is trimmed here because ValidateAddress trims only
                    ' its own copy.
                    For Each address In toAddress
                        If (ValidateAddress(address) = False) Then
                            Throw New Exception(String.Format("{0}{1}", "Destination", ValidationErr))
                        End If
                        .To.Add(New System.Net.Mail.MailAddress(address.Trim))
                    Next
                    If Not String.IsNullOrWhiteSpace(bccAddress) Then .Bcc.Add(New System.Net.Mail.MailAddress(bccAddress.Trim))
                    .Body = body
                    .Subject = subject
                    .IsBodyHtml = isHtmlBody
                End With
            End If
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message text, not
            ' the original exception type.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the first failing attachment, logs it and rethrows; attachments already added stay
    ''' on the message.
    ''' </summary>
    Protected Friend Sub AddAttachments(tuples As IEnumerable(Of Tuple(Of System.IO.Stream, String, String)))
        Try
            For Each tuple In tuples
                AddAttachment(tuple)
            Next
        Catch ex As Exception
            LogErrorToFile(String.Format("Add Attachements: {0}", ex.Message))
            Throw ex
        End Try
    End Sub

    Protected Friend Sub AddAttachment(tuple As Tuple(Of System.IO.Stream, String, String))
        Try
            Dim stream = tuple.Item1

            ' Rewinds so that a stream that was just written still yields its full content, which
            ' means the stream must support seeking.
            stream.Seek(0, IO.SeekOrigin.Begin)

            If _useSendGrid Then
                Dim content As String
                Dim buf As Integer
                Dim list As New List(Of Byte)
                ' Reads byte by byte until ReadByte returns -1 at the end of the stream, then
                ' Base64-encodes the bytes; a 5-byte stream becomes an 8-character string.
                Do
                    buf = stream.ReadByte()
                    If buf > -1 Then
                        list.Add(CByte(buf))
                    End If
                Loop While buf <> -1
                content = Convert.ToBase64String(list.ToArray())

                sendGridSender.AddAttachment(tuple.Item2, content, tuple.Item3)
            Else
                ' For the SMTP Attachment, Item2 is the attachment name and Item3 its media type.
                _mail.Attachments.Add(New System.Net.Mail.Attachment(stream, tuple.Item2, tuple.Item3))
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Friend Sub SendMailMessage()
        Try
            If (_useSendGrid) Then
                Dim result = sendGridSender.SendMailMessage()
                ' A non-success result becomes an ApplicationException carrying the sender's error
                ' message.
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(result.ErrorMessage)
                End If
            Else
                ' A new client is built from the current settings for each send and disposed
                ' afterwards. Success is also written to the log when logging is on.
                Using smtpClient = GetSmtpClientFromSettings()
                Try
                    smtpClient.Send(_mail)
                    LogErrorToFile("Email Success")
                Catch ex As Exception
                    LogErrorToFile(String.Format("Email Send: {0}", ex.Message))
                    Throw ex
                End Try
                End Using
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ' Get Smtp client to use depending on the app environment
    Private Function GetSmtpClientFromSettings() As System.Net.Mail.SmtpClient
        With Registry.AppReg(_sysArgs)
            ' The port is checked as text here. Assigning it to the integer Port below converts
            ' it, and text that cannot convert throws inside the next Try, where it is logged.
            If String.IsNullOrEmpty(.SmtpServerAddress) OrElse String.IsNullOrEmpty(.SmtpServerPort) Then
                Throw New Exception("SMTP settings must be set in application settings")
            End If
        End With

        Dim result As New System.Net.Mail.SmtpClient
        Try
            With Registry.AppReg(_sysArgs)
                result.Host = .SmtpServerAddress
                result.Port = .SmtpServerPort
                result.EnableSsl = .SmtpServerUseSsl
            End With
        Catch ex As Exception
            LogErrorToFile(String.Format("Get app Reg settings: {0}", ex.Message))
            Throw ex
        End Try

        result.UseDefaultCredentials = False

        Try
            With Registry.UserReg(_sysArgs)
                result.Credentials = New System.Net.NetworkCredential(.SmtpUserName, .SmtpPassword)

            End With
        Catch ex As Exception
            LogErrorToFile(String.Format("Get User Reg credentials: {0}", ex.Message))
            Throw ex
        End Try

        ' The timeout is in milliseconds, so this is 60 seconds.
        result.Timeout = 60000

        Return result
    End Function

    Public Shared Function ValidateAddress(address As String) As Boolean
        address = address.Trim
        If Len(address) < 1 Then Return False
        Dim pattern As String = "^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$"
        Return Text.RegularExpressions.Regex.IsMatch(address, pattern)
    End Function

    Public Shared Function ValidateAddresses(address As String) As Boolean
        address = address.Trim
        If Len(address) < 1 Then Return False
        address = address.Replace(",", ";")
        Dim addresses = address.Split(";").ToList
        Return addresses.All(Function(email) ValidateAddress(email))
    End Function

    Public Shared Function ValidateAddresses(addresses As List(Of String)) As Boolean
        ' An empty list gives True, since All holds when there are no items.
        Return addresses.All(Function(email) ValidateAddress(email))
    End Function

    Public Shared Function CleanEmailAddresses(ByRef addresses As String) As List(Of String)
        Return addresses.Replace(",", ";").Split(";").ToList.ConvertAll(Of String)(Function(a As String) a.Trim).ToList
    End Function

    Private Sub LogErrorToFile(errorMessage As String)
        ' Does nothing when error logging is off; otherwise it appends a timestamped line,
        ' creating the file if it is absent.
        If Not _errorLogging Then Exit Sub

        Using writer As IO.StreamWriter = New IO.StreamWriter(_loggingPath, True)
            writer.WriteLine(DateTime.Now.ToString + " - " + errorMessage)
        End Using
    End Sub

End Class
