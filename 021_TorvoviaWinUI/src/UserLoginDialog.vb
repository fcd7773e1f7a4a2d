' Collects a logon name and password, checks them against the application passed to Init, and
' reports the outcome through Ok and UserId. OpenForm loads the remembered settings, then either
' logs on without showing anything (Windows user name, or auto-connect) or shows the dialog
' modally, where BtnOk_Click repeats the same LogonIsValid check until it passes or the user
' cancels. LogonIsValid branches on the application's client type and, on success, records the
' user id. The UserPreLoginSettings property copies the form's values back into the shared
' settings object, storing the password in the digit encoding produced by Encrypt and read back by
' Decrypt. Init must run before OpenForm, because both OpenForm and LogonIsValid read mApp and the
' settings object.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Core.Security
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.WinUI.Translation
Imports Torvovia.Interfaces

Public Class UserLoginDialog
    Inherits BaseForm
    Implements IUserLoginDialog

#Region "Declarations"
    ''' <summary>
    ''' Set by Init; logon, the restart check and the translation lookups all go through it, so
    ''' using the dialog before Init throws on Nothing.
    ''' </summary>
    Dim mApp As Torvovia.Interfaces.ISeltaRenApplication
    ''' <summary>
    ''' Starts as Windows; BtnOk_Click reads it to decide whether a recommended restart closes the
    ''' dialog after a failed logon.
    ''' </summary>
    Private _ClientType As Torvovia.Interfaces.ISystemArguments.ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Windows
    ''' <summary>
    ''' Set to True by BtnCancel_Click and not reset here, so a caller can tell a cancel apart from
    ''' a logon that simply did not succeed.
    ''' </summary>
    Public CancelClicked As Boolean

    Private _ShowTranslationSelectionOnLogOnForm As Boolean
    Private _StartUpArgs As StartUpArguments
    Private mbAdvancedEnabled As Boolean
    Private mSQLServerLogin As SQLServerLogin

    ''' <summary>
    ''' Filled by LogonIsValid; the delayed-authentication path returns before touching it.
    ''' </summary>
    Private mnUserId As Integer

    Private szMirrorConfigs As String

    Public Property Ok As Boolean Implements IUserLoginDialog.Ok
    Public CabConnectString As String

    Private _RememberPasswordVisible As Boolean
    Private mUseWindowsUserNameToLogon As Boolean

    ''' <summary>
    ''' Shown by LogonFailDisplay whenever it is given empty text, such as for an empty logon name.
    ''' </summary>
    Private Const MSG_LoginFailed As String = "Logon Failed, user name or password is invalid." & vbNewLine &
                                              "Ensure keyboard caps lock is not on"
#End Region

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property UserId() As Integer Implements IUserLoginDialog.UserId
        Get
            UserId = mnUserId
        End Get
    End Property

    ''' <summary>
    ''' Takes the application to log on to and the start-up settings; called before OpenForm.
    ''' </summary>
    Public Sub Init(MyApp As ISeltaRenApplication, startUpArgs As StartUpArguments) Implements IUserLoginDialog.Init
        mApp = MyApp
        _StartUpArgs = startUpArgs
        ' Falls back to a new settings object so that DefaultsLoad and the UserPreLoginSettings
        ' getter always have an object to read and write.
        mUserPreLoginSettings = If(startUpArgs.UserPreLoginSettings, New UserPreLoginSettings)
        ShowTranslationSelectionOnLogOnForm = startUpArgs.ShowTranslationSelectionOnLogOnForm
    End Sub

    ''' <summary>
    ''' Fills the form from the settings kept from the last logon.
    ''' </summary>
    Private Sub DefaultsLoad()
        With mUserPreLoginSettings
            Me.LogonName = .LogonName
            Me.SavePassword = .SavePassword
            ' A stored password is decoded only when saving was on and something was stored, so an
            ' empty value never reaches Decrypt.
            If .SavePassword AndAlso Len(.LogonPassword) > 0 Then Me.Password = Decrypt(.LogonPassword)
            Me.AutoConnect = .AutoConnect
            Me.UseWindowsUserNameToLogon = .UseWindowsUserNameToLogon
        End With
    End Sub

    Public Property ShowTranslationSelectionOnLogOnForm As Boolean
        Get
            Return _ShowTranslationSelectionOnLogOnForm
        End Get
        Set(ByVal value As Boolean)
            _ShowTranslationSelectionOnLogOnForm = value
        End Set
    End Property

    Private Property AdvancedEnabled() As Boolean
        Get
            AdvancedEnabled = mbAdvancedEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' Changing this resizes the form, making it 392 high when True and 216 when False.
            mbAdvancedEnabled = Value
            If Value = True Then
                Me.Height = 392
            Else
                Me.Height = 216
            End If
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property AutoConnect() As Boolean
        Get
            AutoConnect = ChkAutoConnect.Checked
        End Get
        Set(ByVal Value As Boolean)
            ChkAutoConnect.Checked = Value
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property SavePassword() As Boolean
        Get
            ' Reads False while the checkbox is hidden, even if it is checked, so hiding the
            ' option also stops UserPreLoginSettings from saving the password.
            SavePassword = ChkRememberPassword.Checked And RememberPasswordVisible
        End Get
        Set(ByVal Value As Boolean)
            ChkRememberPassword.Checked = Value
        End Set
    End Property

    Public Property MirrorConfigs() As String
        Get
            MirrorConfigs = szMirrorConfigs
        End Get
        Set(ByVal Value As String)
            szMirrorConfigs = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property Password() As String
        Get
            Password = TxtPassword.Text
        End Get
        Set(ByVal Value As String)
            TxtPassword.Text = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property LogonName() As String
        Get
            LogonName = TxLogonName.Text
        End Get
        Set(ByVal Value As String)
            TxLogonName.Text = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property RememberPasswordVisible As Boolean Implements IUserLoginDialog.RememberPasswordVisible
        Get
            Return _RememberPasswordVisible
        End Get
        Set(ByVal value As Boolean)
            ' Both the remember-password and the auto-connect boxes are shown or hidden together.
            ChkRememberPassword.Visible = value
            ChkAutoConnect.Visible = value
            _RememberPasswordVisible = value
        End Set
    End Property

    Private Property mUserPreLoginSettings As UserPreLoginSettings Implements IUserLoginDialog.UserPreLoginSettings
    Public Sub OpenForm() Implements IUserLoginDialog.OpenForm
        ' Reset first so that every path out of OpenForm that does not reach a successful logon
        ' leaves Ok False.
        Me.Ok = False
        DefaultsLoad()
        Me.AcceptButton = BtnOk
        lblAppName.Text = System.Windows.Forms.Application.ProductName
        Me.Text = lblAppName.Text

        ' This path fills the name from the current Windows account and tries a
        ' Windows-authenticated logon. Success, failure and exceptions all end here, so it never
        ' falls through to the auto-connect check.
        If Me.UseWindowsUserNameToLogon Then
            Me.LogonName = System.Environment.UserName
            Try
                If LogonIsValid(True) Then
                    Me.Ok = True
                Else
                    ' Focus errors are swallowed so they cannot prevent the dialog from being
                    ' shown.
                    Try
                        If Len(Me.LogonName) = 0 Then
                            TxLogonName.Focus()
                        Else
                            TxtPassword.Focus()
                        End If
                    Catch
                    End Try
                    Me.ShowDialog()
                End If
            Catch ex As Exception
                Me.ShowDialog()
                Exit Sub
            End Try

            Exit Sub
        End If

        If AutoConnect Then
            ' Holding Shift at this moment skips the silent attempt and shows the dialog. If the
            ' silent attempt fails, LogonIsValid has already shown its message and execution falls
            ' through to ShowDialog.
            If My.Computer.Keyboard.ShiftKeyDown Then
                Me.ShowDialog()
                Exit Sub
            Else
                If LogonIsValid(False) = True Then
                    Me.Ok = True

                    ' Hidden, not closed, so the caller can still read Ok, UserId and
                    ' UserPreLoginSettings; CloseForm does the actual close.
                    Me.Hide()
                    Exit Sub
                End If
            End If
        End If
        Me.ShowDialog()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Ok = False
        Me.CancelClicked = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' After a failed logon the dialog stays open for another try, unless the client type is
    ''' Windows and the application recommends a restart, in which case it closes with Ok False. An
    ''' exception is reported in a message box and also leaves the dialog open.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Try
            If Not LogonIsValid(False) Then
                Select Case _ClientType
                    Case ISystemArguments.ClientTypeIndex.Windows
                        If mApp.RestartRecommended Then
                            Me.Ok = False
                            Me.Close()
                            Return
                        End If
                End Select
                Try
                    If Len(Me.LogonName) = 0 Then
                        TxLogonName.Focus()
                    Else
                        TxtPassword.Focus()
                    End If
                Catch
                End Try
                Exit Sub
            End If
            Me.Ok = True
            Me.Hide()

        Catch ex As Exception
            Me.Ok = False
            MsgBox("Unable to login successfully. " & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub
    Private Sub Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Public Property UseWindowsUserNameToLogon As Boolean
        Get
            Return mUseWindowsUserNameToLogon
        End Get
        Set(ByVal value As Boolean)
            mUseWindowsUserNameToLogon = value
        End Set
    End Property

    ''' <summary>
    ''' Despite being read-only, each read writes the form's current values into the shared settings
    ''' object. For example, a saved password "Ab" is stored as "064097". LogonIsValid reads this
    ''' property, so every logon attempt also refreshes these fields.
    ''' </summary>
    Public ReadOnly Property UserPreLoginSettings As UserPreLoginSettings
        Get
            Dim oEncrypt As New Global.Torvovia.Core.Encrypt
            Try
                With oEncrypt
                    .SetKeys("ENCRYPTION_KEY_PLACEHOLDER")
                End With
                With mUserPreLoginSettings
                    .LogonName = Me.LogonName
                    .SavePassword = Me.SavePassword
                    ' If saving is on but the password box is empty, the previously stored value
                    ' is kept rather than cleared.
                    If Me.SavePassword Then
                        If Len(Me.Password) > 0 Then
                            .LogonPassword = Encrypt(Me.Password)
                        End If
                    Else
                        .LogonPassword = ""
                    End If
                    .AutoConnect = Me.AutoConnect
                    ' The translation id is copied only when the selector is shown on this form;
                    ' otherwise the existing value is kept.
                    If ShowTranslationSelectionOnLogOnForm Then
                        .UserTranslatoinId = LanguageSelectionControl.UserTranslatoinId
                    End If
                End With
                UserPreLoginSettings = mUserPreLoginSettings
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

#Region "Encrypt Password"
    ''' <summary>
    ''' Each character's code is lowered by one and written as three digits, for example "A" (65)
    ''' becomes "064".
    ''' </summary>
    Private Function Encrypt(ByVal szPassword As String) As String
        Dim szEncrypted As String
        Dim nAsc As Integer

        szEncrypted = ""
        For I As Integer = 1 To szPassword.Length
            nAsc = Asc(Mid(szPassword, I, 1))
            szEncrypted = szEncrypted & Format$(nAsc - 1, "000")
        Next I
        Return szEncrypted
    End Function

    Private Function Decrypt(ByVal szPassword As String) As String
        Dim szDecrypted As String
        Dim nAsc As Integer

        szDecrypted = ""
        ' Reads fixed three-digit groups to match Encrypt and adds one back, so "064097" gives 65
        ' and 98, which is "Ab".
        For I As Integer = 1 To szPassword.Length Step 3
            nAsc = CInt(Mid(szPassword, I, 3)) + 1
            szDecrypted = szDecrypted & Chr(nAsc)
        Next I
        Return szDecrypted
    End Function
#End Region
    ''' <summary>
    ''' An empty message falls back to the standard failure text; the title is the application name
    ''' followed by " Login".
    ''' </summary>
    Private Sub LogonFailDisplay(ByVal errorMsg As String)
        If errorMsg.Length > 0 Then
            MessageBoxShow(errorMsg, lblAppName.Text & " Login", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBoxShow(MSG_LoginFailed,
                           lblAppName.Text & " Login",
                           MessageBoxButtons.OK,
                           MessageBoxIcon.Error)
        End If
    End Sub

    Private Function LogonIsValid(ByVal bUsingWindowsAuthentication As Boolean) As Boolean
        ' An empty name fails before any authentication and shows the standard failure text.
        If Len(Me.LogonName) = 0 Then
            LogonFailDisplay(String.Empty)
            Return False
        End If
        ' With delayed authentication, the name and the unencoded password are only copied into
        ' the settings and True is returned without contacting anything, so no user id is set.
        If UserPreLoginSettings.DelayedAuthentication Then
            With UserPreLoginSettings
                .LogonName = Me.LogonName
                .LogonPassword = Me.Password
                Return True
            End With
        End If
        Dim radCor As ISeltaRenAppSettings
        Select Case mApp.SysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Windows
                ' A failed logon shows the first returned error and clears the password box. A
                ' successful logon that still returns errors opens the reset-password form for
                ' that user, using the first error as its text, before the id is copied.
                If Not mApp.Login(Me.LogonName, Me.Password, bUsingWindowsAuthentication) Then
                    LogonFailDisplay(mApp.ReturnErrors(0).ToString)
                    Me.Password = String.Empty
                    Return False
                Else
                    If mApp.ReturnErrors.Count > 0 Then
                        Dim resetPwd As AppUserResetPassword = New AppUserResetPassword(mApp.SysArgs, mApp.ReturnErrors(0).ToString)
                        resetPwd.OpenForm(mApp.AppUserId)
                    End If
                    Me.mnUserId = mApp.AppUserId
                End If

            Case ISystemArguments.ClientTypeIndex.Mirror
                ' An AppUserId of 0 from the returned settings means failure. On success those
                ' settings and the id are installed on the application.
                radCor = mApp.SysArgs.DalvaVanProvider.Logon(Me.LogonName, Me.Password)
                With radCor
                    Me.mnUserId = .AppUserId
                    If Me.mnUserId = 0 Then
                        LogonFailDisplay(String.Empty)
                        Me.Password = String.Empty
                        Return False
                    Else
                        mApp.CoreAppSettings = radCor
                        mApp.AppUserId = mnUserId
                    End If
                End With
        End Select

        ' The chosen translation is written only after a logon has succeeded.
        If ShowTranslationSelectionOnLogOnForm Then
            LanguageSelectionControl.WriteTranslationIdToUserRegIfUserHasChangedIt()
        End If

        Return True

    End Function

    Private Sub UserLoginDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the form also closes the language selector, including when CloseForm is called.
        LanguageSelectionControl.Close()
    End Sub

    Private Sub UserLoginDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' When the selector is enabled, it starts loading languages and takes a snapshot of the
        ' form's current text, which LanguageSelectionControl_TranslationChanged needs in order to
        ' translate or restore. A saved translation id above 0 is then applied as if it had been
        ' changed from 0.
        If ShowTranslationSelectionOnLogOnForm Then
            LanguageSelectionControl.Visible = True
            LanguageSelectionControl.LoadLanguageSelectionAsync(mApp)

            Dim uiTrans As UITranslationDataSet = CType(mApp.ObjectWalker.GetCache(), UITranslationDataSet)
            If uiTrans IsNot Nothing Then
                Me.formTranslationCache = UITranslationHelper.GetUITranslationCache(Me, uiTrans)
            End If
        Else
            LanguageSelectionControl.Visible = False
        End If
        If LanguageSelectionControl.UserTranslatoinId > 0 Then
            LanguageSelectionControl_TranslationChanged(Me, 0, LanguageSelectionControl.UserTranslatoinId)
        End If

        If BaseForms.BaseForm.ApplicationIcon IsNot Nothing Then
            Me.Icon = BaseForms.BaseForm.ApplicationIcon
            picLogo.Image = Me.Icon.ToBitmap
        End If
    End Sub
    Private formTranslationCache As Translation.UITranslationCache
    Private Sub LanguageSelectionControl_TranslationChanged(ByVal sender As Object, ByVal oldTranslationId As Integer, ByVal newTranslationId As Integer) Handles LanguageSelectionControl.TranslationChanged
        Dim uiTrans As UITranslationDataSet = CType(mApp.ObjectWalker.GetCache(), UITranslationDataSet)
        ' Does nothing unless both the translation data and the snapshot taken in
        ' UserLoginDialog_Shown exist, so changes made while the selector is hidden have no effect
        ' here.
        If uiTrans IsNot Nothing AndAlso Me.formTranslationCache IsNot Nothing Then
            Try
                ' Id 0 restores the snapshot text. Any other id first resets the two layout
                ' captions to their base text, then translates the form and walks the translation
                ' over Root. Errors are shown in a message box and not rethrown.
                If newTranslationId = 0 Then
                    UITranslationHelper.RestoreUITextFromCache(Me, uiTrans, Me.formTranslationCache)
                    LciLoginName.Text = "&Login Name"
                    LciPassword.Text = "&Password"
                Else

                    LciLoginName.Text = "&Login Name"
                    LciPassword.Text = "&Password"
                    UITranslationHelper.TranslateUIFromCache(Me, uiTrans, Me.formTranslationCache, newTranslationId)

                    mApp.SysArgs.CoreApp.ObjectWalker.WalkTranslation(Root)
                End If
            Catch ex As Exception
                MessageBoxShowErr(ex, Me)
            End Try
        End If
    End Sub


#Region "Login"
    Public Sub CloseForm() Implements IUserLoginDialog.CloseForm
        Me.Close()
    End Sub

#End Region
End Class
