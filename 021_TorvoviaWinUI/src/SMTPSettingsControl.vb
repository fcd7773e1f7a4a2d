''' <summary>
''' Exposes the SMTP mail settings as properties that read and write the form's edit controls
''' directly, and copies them between those controls and AppRegistry. LoadSettings fills the
''' controls from the registry, and SaveSettings writes them back. The password is stored encrypted:
''' on load it is decrypted unless the registry marks it as still plain text, and on save it is
''' encrypted and that mark is cleared. ValidateSettings only checks that the port field converts to
''' an Integer.
''' </summary>
Public Class SMTPSettingsControl

    Inherits BaseSettingsControl

    ''' <summary>
    ''' Returns a new control built with the constructor that passes the system arguments to the
    ''' base class.
    ''' </summary>
    Public Overrides Function CreateInstance(sysArgs As Interfaces.ISystemArguments) As ISettingsUI
        Return New SMTPSettingsControl(sysArgs)
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "SMTP"
        End Get
    End Property
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SchedulingSettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls

    End Sub

    Public Property SmtpSendingAddress As String
        Get
            Return TextEditSMTPSendingAddress.Text
        End Get
        Set(value As String)
            TextEditSMTPSendingAddress.Text = value
        End Set
    End Property

    Public Property SmtpUserName As String
        Get
            Return TextEditSMTPUserName.Text
        End Get
        Set(value As String)
            TextEditSMTPUserName.Text = value
        End Set
    End Property

    Public Property SmtpPassword As String
        Get
            Return TextEditSMTPPassword.Text
        End Get
        Set(value As String)
            TextEditSMTPPassword.Text = value
        End Set
    End Property

    Public Property UseSsl As Boolean
        Get
            Return chkUseSsl.Checked
        End Get
        Set(value As Boolean)
            chkUseSsl.Checked = value
        End Set
    End Property

    Public Property SMTPHostAddress As String
        Get
            Return TextEditSMTPHostAddress.Text
        End Get
        Set(value As String)
            TextEditSMTPHostAddress.Text = value
        End Set
    End Property

    Public Property SmtpPort As Integer
        Get
            ' CInt throws InvalidCastException when the edit value cannot be converted, and
            ' OverflowException when it falls outside the Integer range; ValidateSettings depends
            ' on both.
            Return CInt(txtSmtpPort.EditValue)
        End Get
        Set(value As Integer)
            txtSmtpPort.EditValue = value
        End Set
    End Property

    Public Property UserEmailRequired As Boolean

        Get
            Return CheckEditUserEmailRequired.Checked
        End Get
        Set(value As Boolean)
            CheckEditUserEmailRequired.Checked = value
        End Set
    End Property


    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            Me.SMTPHostAddress = .SmtpServer
            Me.SmtpPort = .SmtpPort
            Me.UserEmailRequired = .UserEmailRequired

            Me.SmtpSendingAddress = .SmtpSendingAddress


            Me.SmtpUserName = .SmtpUserName
            ' When SmtpPasswordEncryptionRequired is set, the stored value is still plain text and
            ' is shown as it is; otherwise it is decrypted before display.
            Me.SmtpPassword = If(.SmtpPasswordEncryptionRequired, .SmtpPassword, Core.UserAuthentication.DecryptString(.SmtpPassword))
            Me.UseSsl = .MailUseSsl
        End With

        Return True
    End Function
    Public Overrides Function SaveSettings() As Boolean


        With AppRegistry


            .SmtpServer = Me.SMTPHostAddress

            .SmtpPort = Me.SmtpPort
            .UserEmailRequired = Me.UserEmailRequired
            .SmtpSendingAddress = Me.SmtpSendingAddress
            .SmtpUserName = Me.SmtpUserName
            ' The password is always encrypted here, so the next line clears the plain-text mark
            ' and the following LoadSettings takes the decrypt branch.
            .SmtpPassword = Core.UserAuthentication.EncryptStringForStorage(Me.SmtpPassword)
            .SmtpPasswordEncryptionRequired = False
            .MailUseSsl = Me.UseSsl


        End With
        Return True
    End Function

    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        Try
            ' Reading the property runs the CInt conversion; for example, a port value of
            ' 3000000000 overflows Integer and the method returns False.
            Dim port As Integer = Me.SmtpPort
        Catch ex As InvalidCastException
            Return False
        Catch ex As OverflowException
            Return False
        End Try
        Return True

    End Function
End Class
