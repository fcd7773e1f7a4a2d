Public Class SchedulingSettingsControl

#Region " Section - Create Instance "

    ''' <summary>
    ''' Each call builds a new control bound to the given sysArgs.
    ''' </summary>
    Public Overrides Function CreateInstance(sysArgs As Torvovia.Interfaces.ISystemArguments) As ISettingsUI
        Return New SchedulingSettingsControl(sysArgs)
    End Function

#End Region

#Region " Section - Control Definitions "
    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Scheduling"
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
        InitializeComponent()
    End Sub
#End Region

#Region " Section - Initialise Controls "

    Private Sub SchedulingSettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls

    End Sub

#End Region

#Region " Section - Properties "

    Public Property SchedulingSendersEmailAddress As String
        Get
            Return TextEditSchedulingSendersEmailAddress.Text
        End Get
        Set(value As String)
            TextEditSchedulingSendersEmailAddress.Text = value
        End Set
    End Property

    Public Property SchedulingSendersEmailPassword As String
        Get
            ' Returns the real typed text; the PasswordChar only masks what is shown on screen.
            Return TextEditSchedulingSendersEmailPassword.Text
        End Get
        Set(value As String)
            TextEditSchedulingSendersEmailPassword.Text = value
        End Set
    End Property


#End Region

#Region " Section - Load/Save Settings "

    ''' <summary>
    ''' Load the registry settings (held with this class) to the User Interface
    ''' </summary>
    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            Me.SchedulingSendersEmailAddress = .SchedulingSendersEmailAddress
            Me.SchedulingSendersEmailPassword = .SchedulingSendersEmailPassword
        End With

        ' Always reports success; there is no check for missing stored values.
        Return True

    End Function

    ''' <summary>
    ''' Save the registry settings (held with this class) from the User Interface
    ''' </summary>
    Public Overrides Function SaveSettings() As Boolean

        With AppRegistry
            ' Values are written exactly as typed, with no trimming, and an empty field overwrites
            ' the stored value.
            .SchedulingSendersEmailAddress = Me.SchedulingSendersEmailAddress
            .SchedulingSendersEmailPassword = Me.SchedulingSendersEmailPassword
        End With

        Return True

    End Function


    ''' <summary>
    ''' Should be overridden if the control needs to be verified for data consistency when okay clicked
    ''' </summary>
    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean
        ' Always returns True, so this panel never blocks OK; an empty or malformed address or
        ' password is accepted.
        Return True
    End Function


#End Region


End Class
