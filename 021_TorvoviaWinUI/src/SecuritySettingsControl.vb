' Shows the application's password and account-lockout policy, loads it from the registry wrappers
' and writes it back. On the load-lookup event it builds one criterion control per
' PasswordValidationCriteria value and stores each in an array at the index equal to that value.
' LoadSettings relies on that array: it unpacks the stored complexity integer into per-criterion
' quantities, and SaveSettings packs the quantities back into one integer. After a save, the core
' application's cached settings are refreshed.
Imports Torvovia.Core
Imports Torvovia.Core.UserAuthentication
Imports Torvovia.Core.RegistryWrappers
Imports Torvovia.Interfaces

<System.ComponentModel.ToolboxItem(True)> _
Public Class SecuritySettingsControl
    Inherits BaseSettingsControl

    ''' <summary>
    ''' Factory used by the settings host; each call returns a new control bound to the given system
    ''' arguments.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal sysArgs As ISystemArguments) As ISettingsUI
        Return New SecuritySettingsControl(sysArgs)
    End Function

    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Security"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Only this constructor stores the system arguments that AfterSaveSettings later uses.
    ''' </summary>
    Public Sub New(ByVal sysargs As ISystemArguments)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        mSysArgs = sysargs
    End Sub

    Private Sub SettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls
        ' Each control is stored at the index equal to its enum value, so sizing by the count of
        ' values fits only when those values run from zero without gaps.
        ReDim _criteriaControls(System.Enum.GetValues(GetType(PasswordValidationCriteria)).Length - 1)

        AddCriteriaControls()
    End Sub

    Public Overrides Function LoadSettings() As Boolean
        Dim reg As AppRegistry = AppRegistry
        Me.MinimumPasswordLength = reg.PasswordMinimumLength
        Me.MinimumPasswordAge = reg.PasswordMinimumAge
        Me.MaximumPasswordAge = reg.PasswordMaximumAge
        Me.AccountLockoutDuration = reg.AccountLockoutDuration
        Me.AccountLockoutThreshold = reg.AccountLockoutThreshold
        Me.ApplyPasswordPolicyRetention = reg.ApplyPasswordPolicyRetention
        Me.NumberOfStoredPasswords = reg.NumberOfStoredPasswords
        ' The packed complexity is kept in a local and decoded once the registry reads are done,
        ' because it maps onto the criterion controls rather than onto one property.
        Dim passwordComplexity As Integer = reg.PasswordComplexity
        Me.RememberPasswordVisibleOnLogon = reg.RememberPasswordVisibleOnLogon
        reg = Nothing

        ' This flag lives in a different registry wrapper from the password policy values above.
        Dim secReg As AppRegistryWrapper = Core.CoreRegistry.AppReg
        Me.EnforceSecurityOnSavingEditForms = secReg.EnforceSecurityOnSavingEditForms
        secReg = Nothing

        ' GetConstraints splits the packed integer into a quantity per criterion, and each
        ' quantity goes to the control at that criterion's index.
        Dim constraints As Dictionary(Of PasswordValidationCriteria, Integer) = UserAuthentication.GetConstraints(passwordComplexity)
        For Each kvp As KeyValuePair(Of PasswordValidationCriteria, Integer) In constraints
            _criteriaControls(kvp.Key).CriterionQuantity = kvp.Value
        Next
        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean
        Dim complexity As Integer = 0

        ' Each control adds its quantity times the weight PasswordValidationEnumValues gives its
        ' criterion, for example 3 times a weight of 16 gives 48. Or acts like addition here only
        ' while the weighted fields do not overlap.
        For Each ctrl As PasswordCriterionControl In _criteriaControls
            complexity = complexity Or ctrl.CriterionQuantity * UserAuthentication.PasswordValidationEnumValues(ctrl.CriterionValue)
        Next
        Dim reg As AppRegistry = AppRegistry
        reg.PasswordComplexity = complexity
        reg.PasswordMinimumLength = Me.MinimumPasswordLength
        reg.PasswordMinimumAge = Me.MinimumPasswordAge
        reg.PasswordMaximumAge = Me.MaximumPasswordAge
        reg.AccountLockoutDuration = Me.AccountLockoutDuration
        reg.AccountLockoutThreshold = Me.AccountLockoutThreshold
        reg.ApplyPasswordPolicyRetention = Me.ApplyPasswordPolicyRetention
        reg.NumberOfStoredPasswords = Me.NumberOfStoredPasswords
        reg.RememberPasswordVisibleOnLogon = Me.RememberPasswordVisibleOnLogon
        ' Written straight to the separate wrapper that LoadSettings read the flag from.
        Core.CoreRegistry.AppReg.EnforceSecurityOnSavingEditForms = Me.EnforceSecurityOnSavingEditForms
        Return True
    End Function

    ''' <summary>
    ''' Each property below maps directly onto one editor or check box, so its value is whatever is
    ''' on screen. EditValue is converted implicitly to Integer on read.
    ''' </summary>
    Public Property MinimumPasswordLength() As Integer
        Get
            Return txtMinPasswordLength.EditValue
        End Get
        Set(ByVal value As Integer)
            txtMinPasswordLength.EditValue = value
        End Set
    End Property
    Public Property MinimumPasswordAge() As Integer
        Get
            Return txtMinPasswordAge.EditValue
        End Get
        Set(ByVal value As Integer)
            txtMinPasswordAge.EditValue = value
        End Set
    End Property
    Public Property MaximumPasswordAge() As Integer
        Get
            Return txtMaxPasswordAge.EditValue
        End Get
        Set(ByVal value As Integer)
            txtMaxPasswordAge.EditValue = value
        End Set
    End Property
    Public Property AccountLockoutThreshold() As Integer
        Get
            Return txtAccountLockoutThreshold.EditValue
        End Get
        Set(ByVal value As Integer)
            txtAccountLockoutThreshold.EditValue = value
        End Set
    End Property

    Public Property AccountLockoutDuration() As Integer
        Get
            Return txtAccountLockoutDuration.EditValue
        End Get
        Set(ByVal value As Integer)
            txtAccountLockoutDuration.EditValue = value
        End Set
    End Property

    Public Property ApplyPasswordPolicyRetention() As Boolean
        Get
            Return chkPolicyRetention.Checked
        End Get
        Set(ByVal value As Boolean)
            chkPolicyRetention.Checked = value
        End Set
    End Property

    Public Property NumberOfStoredPasswords() As Integer
        Get
            Return txtNumberOfPasswords.EditValue
        End Get
        Set(ByVal value As Integer)
            txtNumberOfPasswords.EditValue = value
        End Set
    End Property
    Public Property RememberPasswordVisibleOnLogon() As Boolean
        Get
            Return ChkRememberPasswordVisible.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkRememberPasswordVisible.Checked = value
        End Set
    End Property
    Public Property EnforceSecurityOnSavingEditForms() As Boolean
        Get
            Return chkEnforceSecurityOnSavingEditForms.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEnforceSecurityOnSavingEditForms.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Indexed by PasswordValidationCriteria value; filled by AddCriteriaControls and read by
    ''' LoadSettings and SaveSettings.
    ''' </summary>
    Private _criteriaControls() As PasswordCriterionControl

    Private Sub AddCriteriaControls()
        Dim enumType As System.Type = GetType(PasswordValidationCriteria)
        Dim height As Integer = 20
        ' Controls stack downward, each placed 5 pixels below the bottom of the one before. With
        ' 20-pixel-high controls they land at y 25, 50 and 75.
        For Each enumvalue As PasswordValidationCriteria In System.Enum.GetValues(enumType)
            Dim passwordControl As New PasswordCriterionControl
            passwordControl.CriterionName = System.Enum.GetName(enumType, enumvalue)
            ' Caps each criterion's quantity at 3, the largest value that fits in two bits.
            passwordControl.MaxValue = 3
            passwordControl.CriterionValue = enumvalue
            passwordControl.Location = New System.Drawing.Point(15, height + 5)
            height = passwordControl.Location.Y + passwordControl.Height
            Me.grpPasswordCriteria.Controls.Add(passwordControl)
            _criteriaControls(enumvalue) = passwordControl
        Next
    End Sub

    ''' <summary>
    ''' No checks are made; every input is accepted as valid.
    ''' </summary>
    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean
        Return True
    End Function

    Public Overrides Sub AfterSaveSettings()
        ' Makes the rest of the application pick up the newly saved values from the registry.
        mSysArgs.CoreApp.CachedSettingsRefresh()
    End Sub
End Class
