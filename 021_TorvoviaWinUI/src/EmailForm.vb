' Presents a compose-and-send email dialog for one application user. OpenForm opens the user's
' record through the lazily created AppUser and copies either a fresh MailMessage or a supplied
' one into the From, To, Subject, Body and attachment controls. It fills the To dropdown from the
' user's recently-sent list and shows the form, modally or not. Pressing Send runs FormIsValid and
' writes the control values back into the same MailMessage held in mMessage. It then sets the
' sender's Bcc entry from the checkbox and sends through the user's SMTP client, and every close
' copies the dropdown items back to MRUSentTo.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Net.Mail

Public Class EmailForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

#Region " Creation Code"
    ''' <summary>
    ''' Message being composed; OpenFormCommon sets it and SendEmail reuses it. A supplied message
    ''' therefore keeps its attachments, CC and other settings, while From, To, Subject, Body, Bcc
    ''' and IsBodyHtml are overwritten on send.
    ''' </summary>
    Private mMessage As System.Net.Mail.MailMessage

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New
        InitializeComponent()
        ' Must be set before anything reads the AppUser property, because that property builds its
        ' AppUser from this value on first access.
        Me.mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Starts with a blank message whose From is the user's email address, if the user has one.
    ''' </summary>
    Public Sub OpenForm(ByVal appUserId As Integer, ByVal modal As Boolean)
        OpenFormCommon(appUserId, Nothing, modal)
    End Sub

    ''' <summary>
    ''' Uses the given message; its From is filled from the user's address only when it has no From
    ''' or an empty one.
    ''' </summary>
    Public Sub OpenForm(ByVal appUserId As Integer, ByVal message As System.Net.Mail.MailMessage, ByVal modal As Boolean)
        OpenFormCommon(appUserId, message, modal)
    End Sub

    Private mAppUser As AppUser
    ''' <summary>
    ''' Created on first access and then shared by OpenFormCommon, FormIsValid, SaveSettings and
    ''' SendEmail. The record opened in OpenFormCommon is thus the one whose settings are later
    ''' validated and updated.
    ''' </summary>
    Private ReadOnly Property AppUser() As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
            End If
            Return mAppUser
        End Get
    End Property


    Private Sub OpenFormCommon(ByVal appUserId As Integer, ByVal message As System.Net.Mail.MailMessage, ByVal modal As Boolean)
        Dim result As IMethodResult
        With AppUser
            ' A failed open throws before any control is filled or the form is shown, so the
            ' caller gets the exception instead of an empty form.
            result = .OpenRecord(appUserId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open AppUser record for Id = " & appUserId & ". " & result.ErrorMessage)
            End If

            ' The checkbox starts from the user's preference, but SendEmail reads the checkbox, so
            ' the user can override the preference for this message.
            Me.SendBccCopyToSender = .BccMeOnSentEmails

            If message Is Nothing Then
                Me.mMessage = New MailMessage()
                If Not String.IsNullOrEmpty(.EmailAddress) Then Me.mMessage.From = New MailAddress(.EmailAddress)
            Else
                Me.mMessage = message
                If (Me.mMessage.From Is Nothing OrElse Me.mMessage.From.Address = "") AndAlso Not String.IsNullOrEmpty(.EmailAddress) Then
                    Me.mMessage.From = New MailAddress(.EmailAddress)
                End If
            End If

            ' The setter shows the From row only when the value is empty, as it is for a user with
            ' no email address. Otherwise the row stays hidden until validation rejects the address.
            Me.FromEmailAddress = If(Me.mMessage.From Is Nothing, "", Me.mMessage.From.ToString)
            Me.ToEmailAddress = String.Join("; ", Me.mMessage.To.Select(Function(a) a.ToString).ToArray)
            Me.Subject = Me.mMessage.Subject
            Me.EmailBody = Me.mMessage.Body

            ' The attachments row is shown only when there is something to list. The text box
            ' holds names only; the files themselves go out with the message.
            If Me.mMessage.Attachments.Count > 0 Then
                Me.LcAttachments.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                Me.TxtAttachments.Text = Me.AttachmentsToString(Me.mMessage)
            Else
                Me.LcAttachments.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            ' Replaces the dropdown items with the user's recent recipients.
            LoadListControls(.MRUSentTo)
        End With

        If modal Then
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

#End Region

#Region " Private Methods"

    Private Sub LoadListControls(ByVal mRUSentTo As List(Of String))
        Try
            ' Clearing first keeps entries from piling up; errors are reported rather than thrown,
            ' so a bad list still lets the form open.
            Me.TxtToEmail.Properties.Items.Clear()
            Me.TxtToEmail.Properties.Items.AddRange(mRUSentTo)
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SaveSettings()
        Try
            ' Copies the To dropdown's current items, as strings, back into the user's MRUSentTo.
            ' Because this runs from FormClosing, it happens after both Cancel and a successful
            ' send.
            Dim items = From m In Me.TxtToEmail.Properties.Items Select CStr(m)
            Me.AppUser.MRUSentTo = items.ToList
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of attachment names; for example, a.pdf and b.txt give "a.pdf,
    ''' b.txt". A null message or one with no attachments gives an empty string.
    ''' </summary>
    Private Function AttachmentsToString(ByVal email As MailMessage) As String
        Dim attachmentsList As System.Text.StringBuilder

        If email Is Nothing Then
            Return ""
        ElseIf email.Attachments.Count = 0 Then
            Return ""
        Else
            attachmentsList = New System.Text.StringBuilder
            For i As Integer = 0 To email.Attachments.Count - 1
                If i = 0 Then
                    attachmentsList.Append(email.Attachments.Item(i).Name)
                Else
                    attachmentsList.Append(", " & email.Attachments.Item(i).Name)
                End If
            Next
            Return attachmentsList.ToString
        End If
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: user email settings, then From,
    ''' then To, then optional prompts for an empty subject and body. At each prompt, Yes returns
    ''' False so the user can edit, while No lets the send go ahead.
    ''' </summary>
    Private Function FormIsValid() As Boolean
        If Not AppUser.ValidateEmailSettings() Then
            Me.MessageBoxShow("Please configure your user email settings", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If

        If Not Torvovia.Core.Util.ValidateEmailAddress(Me.FromEmailAddress) Then
            Me.MessageBoxShow("From email address is invalid", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ' Reveals the From row, which FromEmailAddress hides whenever it was loaded with a
            ' non-empty value, so the user can correct it.
            Me.ShowFromEmailAddress = True
            Me.TxtFromEmail.Focus()
            Me.TxtFromEmail.SelectAll()
            Return False
        End If

        If Not ValidateToEmailAddress() Then
            Me.MessageBoxShow("Invalid email address in the To field", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.TxtToEmail.Focus()
            Me.TxtToEmail.SelectAll()
            Return False
        End If

        If Me.Subject = "" Then
            If Me.MessageBoxShow("Do you want to enter a subject before sending?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Return False
            End If
        End If

        If Me.EmailBody = "" Then
            If Me.MessageBoxShow("Do you want to enter a message body before sending?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Function ValidateToEmailAddress() As Boolean
        If Trim(Me.ToEmailAddress) = "" Then
            Return False
        End If

        'The address field cannot be blank
        If Me.ToEmailAddress.Contains(";") Then
            Dim emails() As String = Me.ToEmailAddress.Split(";"c)
            For Each email As String In emails
                If Trim(email) = "" Then
                    Continue For
                End If
                If Not Torvovia.Core.Util.ValidateEmailAddress(Trim(email)) Then
                    Return False
                End If
            Next
        Else
            Return Torvovia.Core.Util.ValidateEmailAddress(Me.ToEmailAddress)
        End If
        Return True
    End Function

    Private Function SplitEmailAddresses(ByVal value As String) As List(Of String)
        Dim items As New List(Of String)

        If value = "" Then
            Return items
        End If

        If value.Contains(";") Then
            Dim emailAddresses() As String = value.Split(";"c)
            items.AddRange(emailAddresses)
        Else
            items.Add(Trim(value))
        End If

        Return items
    End Function

    ''' <summary>
    ''' Load a recipient mail addresses collection from the TxtToEmail.Text
    ''' </summary>
    ''' <param name="toAddresses">The Collection to updaeted with recipient mail addresses</param>
    ''' <returns>True if the collection updated successfully</returns>
    Private Function LoadRecipients(ByVal toAddresses As System.Net.Mail.MailAddressCollection) As Boolean
        ' Adds the same trimmed, non-blank parts that ValidateToEmailAddress accepted, skipping
        ' any part that fails validation; text without semicolons is added untrimmed. Returns
        ' False only for a null collection.
        If toAddresses Is Nothing Then
            Return False
        End If
        If Me.ToEmailAddress.Contains(";") Then
            Dim toarray() As String = Me.ToEmailAddress.Split(";"c)
            For Each Item As String In toarray
                If Trim(Item) = "" Then
                    Continue For
                End If
                If Torvovia.Core.Util.ValidateEmailAddress(Trim(Item)) Then
                    toAddresses.Add(Trim(Item))
                End If
            Next
        Else
            toAddresses.Add(Me.ToEmailAddress)
        End If
        Return True
    End Function


#End Region

#Region " Public Properties"

    Public Property SendBccCopyToSender As Boolean
        Get
            Return Me.ChkBccSender.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.ChkBccSender.Checked = value
        End Set
    End Property

    Public Property EmailBody() As String
        Get
            Return TxtEmailBody.Text
        End Get
        Set(ByVal value As String)
            Me.TxtEmailBody.Text = value
        End Set
    End Property

    Public Property ShowFromEmailAddress() As Boolean
        Get
            ' Only the Always visibility counts as shown.
            Return Me.LcFromEmail.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.LcFromEmail.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            Else
                Me.LcFromEmail.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
        End Set
    End Property

    Public Property FromEmailAddress() As String
        Get
            Return TxtFromEmail.Text
        End Get
        Set(ByVal value As String)
            Me.TxtFromEmail.Text = value
            Me.ShowFromEmailAddress = String.IsNullOrEmpty(value)
        End Set
    End Property

    Public Property ToEmailAddress() As String
        Get
            Return Me.TxtToEmail.Text
        End Get
        Set(ByVal value As String)
            Me.TxtToEmail.Text = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return TxtSubject.Text
        End Get
        Set(ByVal value As String)
            Me.TxtSubject.Text = value
        End Set
    End Property

#End Region

#Region " Events"

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnSendEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSendEmail.Click
        Try
            ' Disabling Send and showing the wait cursor blocks a second click during the send. On
            ' success the form closes; otherwise both are restored so the user can try again.
            Me.BtnSendEmail.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Me.SendEmail Then
                Me.Close()
            End If
            Me.Cursor = Cursors.Default
            Me.BtnSendEmail.Enabled = True
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public, so it can be called without the Send button. Returns True only after the SMTP send
    ''' completes, and reports send errors through ShowErr instead of throwing them.
    ''' </summary>
    Public Function SendEmail() As Boolean
        If Not Me.FormIsValid Then
            Return False
        End If

        If Me.mMessage Is Nothing Then
            'Instantiate a new message if one was not passed in to the Edit form.
            Me.mMessage = New MailMessage()
        End If

        Try
            With Me.mMessage
                ' From is rebuilt from the text box, so an edited From address replaces whatever
                ' the message carried.
                .From = New MailAddress(Me.FromEmailAddress)
                ' To is cleared before reloading so that sending the same message again does not
                ' duplicate recipients.
                .To.Clear()

                If Not Me.LoadRecipients(.To) Then
                    Me.MessageBoxShow("Invalid To Email address", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If

                If Me.SendBccCopyToSender Then
                    If .Bcc.Count = 0 Then
                        'If sending a copy to the sender (current user) then add the sender email address to the Bcc email addresses
                        .Bcc.Add(Me.FromEmailAddress)
                    Else
                        Dim senderAddress As IEnumerable(Of MailAddress) = From addr As MailAddress In .Bcc Where addr.Address = Me.FromEmailAddress Select addr
                        If senderAddress.Count = 0 Then
                            'Add the current users email address to the bcc list if it does not exist
                            .Bcc.Add(Me.FromEmailAddress)
                        End If
                    End If
                Else
                    Dim senderAddress As IEnumerable(Of MailAddress) = From addr As MailAddress In .Bcc Where addr.Address = Me.FromEmailAddress Select addr
                    If senderAddress.Count > 0 Then
                        'Remove the sender email address from the Bcc list
                        .Bcc.Remove(senderAddress.First)
                    End If
                End If

                .Subject = Me.Subject
                .Body = Me.EmailBody
                ' The body always goes out as plain text, even if a supplied message was HTML.
                .IsBodyHtml = False
            End With

            'Send the email
            Using smtpClient = AppUser.CreateSmtpSender()
                ' The Using block disposes the client whether the send succeeds or throws; a
                ' thrown error reaches the Catch below and the function returns False.
                smtpClient.Send(mMessage)
            End Using
            Return True
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
        Return False
    End Function

    Private Sub EmailForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs SaveSettings on every close, and any exception is swallowed so it cannot stop the
        ' form from closing.
        Try
            SaveSettings()
        Catch
        End Try
    End Sub

#End Region


End Class
