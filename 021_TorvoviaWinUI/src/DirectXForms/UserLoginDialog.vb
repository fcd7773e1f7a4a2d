' Runs the logon dialog for an HTML-templated DirectX form. Init takes the application and
' start-up arguments, builds the language menu and binds LoginOptions, and must run before
' OpenForm. OpenForm fills the fields from the stored pre-login settings, then either logs on
' without showing the form (Windows user name or automatic connect) or shows it modally. Each
' attempt goes through LogonIsValid, which defers authentication, calls the application's Login,
' or calls the provider's Logon, and reports failures in a DPI-scaled popup. The outcome is left
' in Ok, UserId and UserPreLoginSettings, and each read of UserPreLoginSettings copies the form's
' current values back into the settings object.
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces
Imports DevExpress.Utils.Html

Namespace DirectXForms
Public Class UserLoginDialog
    Inherits DevExpress.XtraEditors.DirectXForm
    Implements IUserLoginDialog

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "User Interface Code"

    ''' <summary>
    ''' Copies the shared application icon, and registers the application SVG logo under the key
    ''' "logo" when one exists, so the HTML template can refer to it by that name.
    ''' </summary>
    Private Sub InitApplicationDefaultStyles()
        Icon = BaseForms.BaseForm.ApplicationIcon
        If BaseForms.BaseForm.ApplicationSvgLogo IsNot Nothing Then
            SvgImageCollection.Add("logo", BaseForms.BaseForm.ApplicationSvgLogo)
        End If
    End Sub

    ''' <summary>
    ''' Builds the language popup's HTML from the translation list. Each entry's div id is "mi" plus
    ''' the translation id, which popupLanguage_ElementMouseClick strips back to a number. The fixed
    ''' first entry "mi0" stands for the default language, id 0.
    ''' </summary>
    Private Sub InitTranslationTypeSelect()

        Dim tt = New TranslationType(_app.SysArgs)
        Dim popupItems As DataTable = tt.FetchListForComboControl(New TranslationType.FilterArguments)
        Dim popupItemsHtml = $"
                <div id='mi0' class='menuItem'>
                    <span class='menu-item-text'>English (Default)</span>
                    <img class='icon' src='checkbox-marked-circle' />
                </div>{vbNewLine}"
        ' One menu item per row. For example, a row with ID 3 yields a div with id "mi3", and its
        ' tick image is shown or hidden later by UpdateLanguagePopupSelection.
        For Each row As DataRow In popupItems.Rows
            popupItemsHtml += $"
                    <div id='mi{row.NzInt("ID")}' class='menuItem'>
                        <span class='menu-item-text'>{row.NzStr("Description")}</span>
                        <img class='icon' src='checkbox-marked-circle' />
                    </div>{vbNewLine}"
        Next
        Dim htmlTemplate As String = $"
                <div class='shadow'>
                    <div class='menu'>
                        {popupItemsHtml}
                    </div>
                </div>
            "
        ' The template is only assigned here; the popup renders it when OnSelectLanguage shows it.
        popupLanguage.HtmlTemplate.Template = htmlTemplate
    End Sub
    ''' <summary>
    ''' Clears both text boxes and binds a fresh LoginOptions through BindingSource1, which both
    ''' Options and the HTML control's data context read. Options is usable only after this has run.
    ''' </summary>
    Private Sub InitDataFields()
        LogonName = String.Empty
        Password = String.Empty
        BindingSource1.DataSource = New LoginOptions
        HtmlContentControl1.DataContext = BindingSource1
    End Sub

    ''' <summary>
    ''' Takes the application to log on to and the start-up settings, and sets up the form from
    ''' them; called before OpenForm.
    ''' </summary>
    Public Sub Init(MyApp As ISeltaRenApplication, startUpArgs As StartUpArguments) Implements IUserLoginDialog.Init
        _app = MyApp
        _startUpArgs = startUpArgs
        ' A missing settings object is replaced with an empty one, so DefaultsLoad and the
        ' UserPreLoginSettings getter can always dereference it.
        mUserPreLoginSettings = If(startUpArgs.UserPreLoginSettings, New UserPreLoginSettings)
        ' Kept so LogonIsValid can skip writing the user's translation when the picked language
        ' equals the stored one.
        _storedTranslationId = mUserPreLoginSettings.UserTranslatoinId
        ShowTranslationSelectionOnLogOnForm = startUpArgs.ShowTranslationSelectionOnLogOnForm
        InitApplicationDefaultStyles()
        ' ShowTranslationSelectionOnLogOnForm must be set before this test. When it is false the
        ' menu is never built, and the first paint hides the selector instead.
        If ShowTranslationSelectionOnLogOnForm Then InitTranslationTypeSelect()
        InitDataFields()
    End Sub

    ''' <summary>
    ''' Fills the form from the settings kept from the last logon.
    ''' </summary>
    Private Sub DefaultsLoad()
        With mUserPreLoginSettings
            LogonName = .LogonName
            ' A password is restored only when saving was on and something was stored. It is
            ' decoded with Decrypt, the inverse of Encrypt.
            If .SavePassword AndAlso Len(.LogonPassword) > 0 Then Password = Decrypt(.LogonPassword)
            Options.RememberMe = .SavePassword
            Options.ConnectAutomatically = .AutoConnect
            UseWindowsUserNameToLogon = .UseWindowsUserNameToLogon
        End With
    End Sub

    ''' <summary>
    ''' Ok is reset first, so any path that ends without a successful logon leaves it False. When
    ''' the dialog is shown modally, HandleLogin or OnCancelClick sets Ok and ends the dialog.
    ''' </summary>
    Public Sub OpenForm() Implements IUserLoginDialog.OpenForm
        Ok = False
        DefaultsLoad()
        If UseWindowsUserNameToLogon Then
            ' If the form is to use the Windows user name to logon
            ' then show the password prompt or auto-connect if the password is valid
            ' Otherwise display the logon form
            LogonName = Environment.UserName
            Try
                ' Passes True so the application's Login treats this as a Windows-authentication
                ' attempt. On failure, focus goes to the empty user box or to the password box
                ' before the modal form opens.
                If Not LogonIsValid(True) Then
                    Try
                        If Len(LogonName) = 0 Then
                            txtUserName.Focus()
                        Else
                            txtPassword.Focus()
                        End If
                    Catch
                    End Try
                    ShowDialog()
                    Return
                End If
            Catch ex As Exception
                ShowDialog()
                Return
            End Try
            Ok = True
        Else
            ' Holding Shift while the dialog opens suppresses automatic connection, so the user
            ' can change stored credentials. Hide ends the modal state and leaves Ok, UserId and
            ' the settings readable by the caller.
            If Options.ConnectAutomatically AndAlso Not My.Computer.Keyboard.ShiftKeyDown AndAlso LogonIsValid(False) Then
                Ok = True
                Hide()
            Else
                ShowDialog()
            End If
        End If
    End Sub

    Public Sub CloseForm() Implements IUserLoginDialog.CloseForm
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces any image already stored under "logo", then points the template's "torvovia-logo"
    ''' element at it. ForceInitialize runs first so the element can be found before the control has
    ''' painted.
    ''' </summary>
    Public Sub SetLogo(ByVal image As DevExpress.Utils.Svg.SvgImage)
        LogoImageKeyName = "logo"
        If svgImages.ContainsKey(LogoImageKeyName) Then
            svgImages.Remove(svgImages(LogoImageKeyName))
        End If
        svgImages.Add(LogoImageKeyName, image)
        HtmlContentControl1.ForceInitialize()
        Dim logoImg As DxHtmlElement = HtmlContentControl1.FindElementsByClass("torvovia-logo")?.FirstOrDefault
        If logoImg IsNot Nothing Then
            logoImg.SetAttribute("src", LogoImageKeyName)
        End If
    End Sub

    Public Sub SetFont(ByVal fontToUse As Font)
        FormFont = fontToUse
    End Sub

    ''' <summary>
    ''' Reads the object that InitDataFields placed in BindingSource1. Its values are the ones the
    ''' HTML controls edit through data binding.
    ''' </summary>
    Public ReadOnly Property Options As LoginOptions
        Get
            Return BindingSource1.DataSource
        End Get
    End Property
    Public Class LoginOptions
        Property Username As String
        Property Password As String
        Property RememberMe As Boolean
        Property ConnectAutomatically As Boolean
        Property LogoImageKeyName As String = "default-logo"
    End Class

    Public Class PromptDataContext
        Property PromptErrorText As String
    End Class

#End Region

#Region " Declarations "
    Public CabConnectString As String
    Public Property Ok As Boolean Implements IUserLoginDialog.Ok
    Private _userId As Integer
    Public ReadOnly Property UserId As Integer Implements IUserLoginDialog.UserId
        Get
            Return _userId
        End Get
    End Property


    Public Property MirrorConfigs As String
        Get
            Return szMirrorConfigs
        End Get
        Set(value As String)
            szMirrorConfigs = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the text box directly. Setting it to empty after a failed logon clears what
    ''' the user typed.
    ''' </summary>
    Public Property Password As String
        Get
            Return txtPassword.Text
        End Get
        Set(value As String)
            txtPassword.Text = value
        End Set
    End Property

    Public Property LogonName As String
        Get
            Return txtUserName.Text
        End Get
        Set(value As String)
            txtUserName.Text = value
        End Set
    End Property

    Private _rememberPasswordVisible As Boolean
    Public Property RememberPasswordVisible As Boolean Implements IUserLoginDialog.RememberPasswordVisible
        Get
            Return _rememberPasswordVisible
        End Get
        Set(value As Boolean)
            _rememberPasswordVisible = value
        End Set
    End Property

    Private mUseWindowsUserNameToLogon As Boolean
    Public Property UseWindowsUserNameToLogon As Boolean
        Get
            Return mUseWindowsUserNameToLogon
        End Get
        Set(value As Boolean)
            mUseWindowsUserNameToLogon = value
        End Set
    End Property

    Public Property ShowTranslationSelectionOnLogOnForm As Boolean

    Public Property SelectedTranslationTypeId As Integer

    ''' <summary>
    ''' Backing store for the settings. It implements the interface member, while the public
    ''' UserPreLoginSettings property refreshes it from the form.
    ''' </summary>
    Private Property mUserPreLoginSettings As UserPreLoginSettings Implements IUserLoginDialog.UserPreLoginSettings
    Public Property LogoImageKeyName As String = "default-logo"

    Public ReadOnly Property SvgImageCollection As DevExpress.Utils.SvgImageCollection
        Get
            Return svgImages
        End Get
    End Property

    Public Property FormFont As Font
        Get
            Return HtmlContentControl1.Font
        End Get
        Set(value As Font)
            HtmlContentControl1.Font = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by OnCancelClick, so the caller can tell an explicit cancel apart from a failed or
    ''' abandoned logon.
    ''' </summary>
    Public CancelClicked As Boolean

    Private _startUpArgs As StartUpArguments
    ''' <summary>
    ''' The translation id from the pre-login settings, captured in Init.
    ''' </summary>
    Private _storedTranslationId As Integer
    ''' <summary>
    ''' Becomes True only when a menu item is clicked, so a selection still at its default 0 is
    ''' never saved as the user's translation.
    ''' </summary>
    Private _translationPickedByUser As Boolean
    Private mSQLServerLogin As SQLServerLogin
    Private szMirrorConfigs As String
    Private _app As ISeltaRenApplication
    Private _ClientType As ISystemArguments.ClientTypeIndex = ISystemArguments.ClientTypeIndex.Windows
#End Region

#Region " Code "

    ''' <summary>
    ''' Each read writes the form's current state into mUserPreLoginSettings and returns that same
    ''' object. For example, with RememberMe on and an empty password box, LogonPassword keeps its
    ''' earlier value. With RememberMe off, it is cleared.
    ''' </summary>
    Public ReadOnly Property UserPreLoginSettings As UserPreLoginSettings
        Get
            Dim enc As New Torvovia.Core.Encrypt
            Try
                With enc
                    .SetKeys("ENCRYPTION_KEY")
                End With
                With mUserPreLoginSettings
                    .LogonName = LogonName
                    .SavePassword = Options.RememberMe
                    If .SavePassword Then
                        If Len(Password) > 0 Then
                            .LogonPassword = Encrypt(Password)
                        End If
                    Else
                        .LogonPassword = ""
                    End If
                    .AutoConnect = Options.ConnectAutomatically
                    ' The translation id is written back only when the selector was offered on
                    ' this form.
                    If ShowTranslationSelectionOnLogOnForm Then
                        .UserTranslatoinId = SelectedTranslationTypeId
                    End If
                End With
                Return mUserPreLoginSettings
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Encodes each character as its character code minus one, written as three digits. For
    ''' example, "ab" gives codes 97 and 98, so the result is "096097".
    ''' </summary>
    Private Function Encrypt(ByVal szPassword As String) As String
        Dim I As Integer
        Dim c As Integer
        Dim n As Integer
        Dim szEncryptedPassword As String
        szEncryptedPassword = ""
        n = szPassword.Length
        For I = 1 To n
            c = Asc(Mid$(szPassword, I, 1))
            szEncryptedPassword += Format$(c - 1, "000")
        Next
        Encrypt = szEncryptedPassword
    End Function

    ''' <summary>
    ''' Reverses Encrypt by reading three digits at a time and adding one. For example, "096097"
    ''' gives 97 and 98, which is "ab". The input length is expected to be a multiple of three.
    ''' </summary>
    Private Function Decrypt(ByVal szPassword As String) As String
        Dim I As Integer
        Dim c As Integer
        Dim n As Integer
        Dim szDecryptedPassword As String
        szDecryptedPassword = ""
        n = szPassword.Length
        For I = 1 To n Step 3
            c = CInt(Mid$(szPassword, I, 3)) + 1
            szDecryptedPassword += CStr(Chr(c))
        Next
        Decrypt = szDecryptedPassword
    End Function

    Private Const MSG_LoginFailed As String = "Logon Failed, user name or password is invalid." & vbCrLf & "Ensure keyboard caps lock is not on"

    ''' <summary>
    ''' An empty message falls back to the generic invalid-credentials text, so callers pass
    ''' String.Empty when they have no specific error.
    ''' </summary>
    Private Sub LogonFailDisplay(ByVal errorMsg As String)

        If errorMsg.Length > 0 Then
            ShowPrompt(errorMsg)
            Return
        End If
        ShowPrompt(MSG_LoginFailed)
    End Sub


    ''' <summary>
    ''' The context is set before showing the popup, because popupPrompt_ElementLoad reads
    ''' PromptErrorText into the "promptText" element. The 312x232 size is scaled for DPI, centred
    ''' in the client area and converted to screen coordinates for the modal popup.
    ''' </summary>
    Private Sub ShowPrompt(text As String)
        Dim ctx As New PromptDataContext With {.PromptErrorText = text}
        popupPrompt.DataContext = ctx
        Dim popupContent As Rectangle = DevExpress.Utils.PlacementHelper.Arrange(ScaleDPI.ScaleSize(New Size(312, 232)), ClientRectangle, ContentAlignment.MiddleCenter)
        Dim popupScreenBounds As Rectangle = RectangleToScreen(popupContent)
        popupPrompt.ShowDialog(Me, popupScreenBounds)
    End Sub

    ''' <summary>
    ''' Returns True on a successful or deferred logon and sets _userId. On failure it shows a
    ''' prompt, clears the password and returns False. An empty user name fails at once without
    ''' contacting any back end.
    ''' </summary>
    Private Function LogonIsValid(ByVal bUsingWindowsAuthentication As Boolean) As Boolean
        Dim coreAppSettings As ISeltaRenAppSettings
        If Len(LogonName) = 0 Then
            LogonFailDisplay(String.Empty)
            Return False
        Else
            ' Reading UserPreLoginSettings here also runs its getter, which copies the current
            ' form values into the settings first. The block below then stores the typed password
            ' as entered.
            If UserPreLoginSettings.DelayedAuthentication Then
                ' Stop early and allow the authentication to be done later
                ' This can be used to avoid slow authentications for remote servers
                With UserPreLoginSettings
                    .LogonName = LogonName
                    .LogonPassword = Password
                    Return True
                End With
            End If

            Select Case _app.SysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Windows
                    ' A failed Login is reported with the first entry in ReturnErrors.
                    If Not _app.Login(LogonName, Password, bUsingWindowsAuthentication) Then
                        LogonFailDisplay(_app.ReturnErrors(0).ToString)
                        Password = String.Empty
                        Return False
                    Else
                        ' Login succeeded but left a message, which is passed to the
                        ' password-reset form for this user before the user id is taken.
                        If _app.ReturnErrors.Count > 0 Then
                            Dim resetPassword As New AppUserResetPassword(_app.SysArgs, _app.ReturnErrors(0).ToString)
                            resetPassword.OpenForm(_app.AppUserId)
                        End If
                        _userId = _app.AppUserId
                    End If
                Case ISystemArguments.ClientTypeIndex.ScudExt
                    ' The provider returns settings whose AppUserId is 0 on failure. Only a
                    ' nonzero id is copied to the application along with the settings.
                    coreAppSettings = _app.SysArgs.DalvaVanProvider.Logon(LogonName, Password)
                    With coreAppSettings
                        _userId = .AppUserId
                        If _userId = 0 Then
                            LogonFailDisplay(String.Empty)
                            Password = String.Empty
                            Return False
                        End If
                        _app.CoreAppSettings = coreAppSettings
                        _app.AppUserId = _userId
                    End With
            End Select
            ' The user's translation is written only when a language was picked in this dialog,
            ' since the selection always starts at the default (0) and not at the stored id.
            If ShowTranslationSelectionOnLogOnForm AndAlso _translationPickedByUser AndAlso SelectedTranslationTypeId <> _storedTranslationId Then
                TranslationUtil.SetCurrentUserTranslation(_app.SysArgs, SelectedTranslationTypeId, True)
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Both buttons only close the popup, with Cancel or OK. The dialog's own state does not depend
    ''' on which one was pressed.
    ''' </summary>
    Private Sub OnClosePrompt(sender As Object, e As DxHtmlElementMouseEventArgs) Handles popupPrompt.ElementMouseClick
        If e.ElementId = "closeButton" Then
            popupPrompt.Close(DialogResult.Cancel)
        End If

        If e.ElementId = "acceptButton" Then
            popupPrompt.Close(DialogResult.OK)
        End If
    End Sub

    ''' <summary>
    ''' Opens the language menu 42 pixels below the top of the clicked element, with a 200x180 size
    ''' scaled for DPI. The rectangle is converted to screen coordinates through the HTML control.
    ''' </summary>
    Private Sub OnSelectLanguage(sender As Object, args As DxHtmlElementMouseEventArgs)
        Dim popupSize As Size = ScaleDPI.ScaleSize(New Size(200, 180))

        Dim popupOffset As Integer = ScaleDPI.ScaleHorizontal(16)
        Dim popupLocation As Point = New Point(args.Element.AbsoluteBounds.X, args.Element.AbsoluteBounds.Y + 42)

        popupLanguage.Show(HtmlContentControl1, HtmlContentControl1.RectangleToScreen(New Rectangle(popupLocation, popupSize)))
    End Sub

    Private Sub popupLanguage_ElementMouseClick(sender As Object, e As DxHtmlElementMouseEventArgs) Handles popupLanguage.ElementMouseClick
        Try
            ' The click lands on the span or image inside a menu item, so the id is read from the
            ' parent div. For example, "mi3" gives 3. A parent without an id gives an empty string
            ' and is ignored.
            Dim res As String = e.Element.ParentElement.Id.Replace("mi", "")
            If res.Length > 0 Then
                Dim translationTypeId As Integer = CInt(res)
                SelectedTranslationTypeId = translationTypeId
                _translationPickedByUser = True
                TranslateForm()
                ' Update selection
                UpdateLanguagePopupSelection(e.Element.RootElement)
            End If
        Catch ex As Exception
            _app.SysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the tick only on the item whose id matches SelectedTranslationTypeId. On first load
    ''' that is "mi0", since the selection starts at 0.
    ''' </summary>
    Private Sub UpdateLanguagePopupSelection(rootElement As DxHtmlElement)
        ' Update popup tick visibility
        For Each popupDiv As DxHtmlElement In rootElement.FindElementsByClass("menuItem").ToList
            Dim popupImg As DxHtmlElement = popupDiv.FindElementsByTag("img").FirstOrDefault()
            If popupDiv.Id = $"mi{SelectedTranslationTypeId}" Then
                popupImg.Style.SetVisibility(DevExpress.Utils.Html.Internal.CssVisibility.Visible)
            Else
                popupImg.Style.SetVisibility(DevExpress.Utils.Html.Internal.CssVisibility.Hidden)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Switches the current translation, then re-renders every "rad-translatable" element and both
    ''' text-box hints in the new language.
    ''' </summary>
    Private Sub TranslateForm()
        TranslationUtil.SetCurrentTranslation(_app.SysArgs, SelectedTranslationTypeId)
        Dim translatableElements As List(Of DxHtmlElement) = HtmlContentControl1.FindElementsByClass("rad-translatable")?.ToList()
        If translatableElements IsNot Nothing Then
            For Each element As DxHtmlElement In translatableElements
                TranslateElement(element)
            Next
        End If
        ' Each hint is reset to its English source before translating, so switching languages
        ' repeatedly always translates from the source rather than from the previous translation.
        txtUserName.Properties.NullValuePrompt = "Username" ' Translate hint
        txtUserName.Properties.NullValuePrompt = _app.SysArgs.CoreApp.Translator.TranslateText(txtUserName.Properties.NullValuePrompt)
        txtPassword.Properties.NullValuePrompt = "Password" ' Translate hint
        txtPassword.Properties.NullValuePrompt = _app.SysArgs.CoreApp.Translator.TranslateText(txtPassword.Properties.NullValuePrompt)

        ' This fixes the bug with text not translating
        ' when clicking on login button
        HtmlContentControl1.Update()
        HtmlContentControl1.Invalidate()
        HtmlContentControl1.HtmlTemplate.Styles = HtmlContentControl1.HtmlTemplate.Styles
    End Sub

    ''' <summary>
    ''' With forceUseText, the given text is always translated and shown. Otherwise the element's
    ''' first text node is translated, after first being mapped back to its source through
    ''' _translatedTextMap.
    ''' </summary>
    Private Sub TranslateElement(elem As DxHtmlElement, Optional forceUseText As String = "")
        Dim textToTranslate As String = String.Empty
        Dim translatedText As String = String.Empty
        If Not String.IsNullOrEmpty(forceUseText) Then
            translatedText = _app.SysArgs.CoreApp.Translator.TranslateText(forceUseText)
            elem.SetInnerText(translatedText)
            elem.Style.SetForeColor(elem.ViewInfo.ForeColor)
            elem.Style.Reset(elem.ViewInfo.Style)
            Return
        End If
        Dim textElems = elem.ChildNodes.Where(Function(e) TypeOf e Is DxHtmlTextElement).Select(Function(e) CType(e, DxHtmlTextElement))
        If textElems IsNot Nothing AndAlso textElems.Count > 0 Then
            textToTranslate = textElems.First.Text
            ' Because the map goes from shown text to source text, a second language switch
            ' translates the source again. For example, a "Username" element showing a translation
            ' T looks up T and gets "Username" back.
            If _translatedTextMap.ContainsKey(textToTranslate) Then
                textToTranslate = _translatedTextMap(textToTranslate)
            End If
            translatedText = textToTranslate
            ' For the default language (0), the source text is shown untranslated.
            If SelectedTranslationTypeId > 0 Then
                translatedText = _app.SysArgs.CoreApp.Translator.TranslateText(textToTranslate)
            End If
            elem.SetInnerText(translatedText)
            elem.Style.SetForeColor(elem.ViewInfo.ForeColor)
            elem.Style.Reset(elem.ViewInfo.Style)
            ' The entry is re-keyed under the newly shown text. Choosing the default language
            ' therefore maps a text to itself.
            If _translatedTextMap.ContainsKey(textToTranslate) Then
                _translatedTextMap.Remove(textToTranslate)
            End If
            If Not _translatedTextMap.ContainsKey(translatedText) Then
                _translatedTextMap.Add(translatedText, textToTranslate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hide ends the modal dialog with Ok False, and CancelClicked lets the caller tell this path
    ''' apart.
    ''' </summary>
    Private Sub OnCancelClick(sender As Object, e As DxHtmlElementMouseEventArgs)
        Ok = False
        CancelClicked = True
        Hide()
    End Sub

    Private Sub OnLoginClick(sender As Object, e As DxHtmlElementMouseEventArgs)
        HandleLogin()
    End Sub

    ''' <summary>
    ''' Handles both the login button and Enter in either text box. Success sets Ok and hides the
    ''' form. Failure keeps the form open and moves focus to the field to fix.
    ''' </summary>
    Private Sub HandleLogin()
        Try
            If Not LogonIsValid(False) Then
                ' _ClientType is this dialog's own field, initialised to Windows. It is not the
                ' SysArgs client type that LogonIsValid switches on.
                Select Case _ClientType
                    Case ISystemArguments.ClientTypeIndex.Windows
                        ' When the application recommends a restart after a failed attempt, the
                        ' dialog closes with Ok False instead of waiting for another try.
                        If _app.RestartRecommended Then
                            Ok = False
                            Close()
                            Return
                        End If
                End Select

                Try
                    If Len(LogonName) = 0 Then
                        txtUserName.Focus()
                    Else
                        txtPassword.Focus()
                    End If
                Catch
                End Try
            Else
                Ok = True
                Hide()
            End If
        Catch ex As Exception
            ' Any exception from the attempt leaves Ok False and keeps the dialog open after
            ' showing the error.
            Ok = False
            _app.SysArgs.ShowErr(Me, "Unable to login successfully. " & ex.Message)
        End Try
    End Sub

#End Region


    Private Sub TextEdit1_TextChanged(sender As Object, e As EventArgs) Handles txtUserName.TextChanged
        SetEntryFont(txtUserName, _userNameFont)
    End Sub

    Private Sub TextEdit2_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        SetEntryFont(txtPassword, _passwordFont)
    End Sub

    ''' <summary>
    ''' Italic while the box is empty, regular once it holds text. ownFont is the font this dialog
    ''' last gave the box; it is disposed once the box holds the new one.
    ''' </summary>
    Private Shared Sub SetEntryFont(box As DevExpress.XtraEditors.TextEdit, ByRef ownFont As Font)
        ' The new font copies the box's current family and size. The old font is disposed only
        ' after the box holds the new one. On the first call ownFont is Nothing, so nothing is
        ' disposed.
        Dim textBoxFont As Font = box.Font
        Dim oldFont As Font = ownFont
        If String.IsNullOrEmpty(box.Text) Then
            ownFont = New Font(textBoxFont.FontFamily, textBoxFont.Size, FontStyle.Italic)
        Else
            ownFont = New Font(textBoxFont.FontFamily, textBoxFont.Size, FontStyle.Regular)
        End If
        box.Font = ownFont
        oldFont?.Dispose()
    End Sub

    ''' <summary>
    ''' Maps text currently shown in an element to its source text; TranslateElement reads and
    ''' updates it.
    ''' </summary>
    Private _translatedTextMap As New Dictionary(Of String, String)
    Private _userNameFont As Font
    Private _passwordFont As Font
    Private _initialized As Boolean


    Private Sub UserLoginDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub UserLoginDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    Private Sub popupLanguage_ElementLoad(sender As Object, e As DxHtmlElementEventArgs) Handles popupLanguage.ElementLoad
        UpdateLanguagePopupSelection(e.Element.RootElement)
    End Sub

    ''' <summary>
    ''' The first paint is where the HTML elements can be looked up, so the logo, the translation
    ''' and the selector hiding run here once, guarded by _initialized.
    ''' </summary>
    Private Sub HtmlContentControl1_Paint(sender As Object, e As PaintEventArgs) Handles HtmlContentControl1.Paint
        If Not _initialized Then
            ' LogoImageKeyName still holds its initial key at this point unless it was changed
            ' before painting, and SetLogo re-adds the image found under that key as "logo".
            SetLogo(SvgImageCollection(LogoImageKeyName))
            If ShowTranslationSelectionOnLogOnForm Then
                TranslateForm()
            Else
                Dim languageSelector As DxHtmlElement = HtmlContentControl1.FindElementsByClass("language-settings").FirstOrDefault()
                If languageSelector IsNot Nothing Then
                    languageSelector.Style.SetDisplay(DevExpress.Utils.Html.Internal.CssDisplay.None)
                    ' With the selector hidden, the height is fixed at 600 by making the minimum,
                    ' current and maximum sizes equal.
                    MinimumSize = New Size(Size.Width, 600)
                    Size = MinimumSize
                    MaximumSize = Size
                End If
            End If
            _initialized = True
        End If
    End Sub

    Private Sub popupPrompt_ElementLoad(sender As Object, e As DxHtmlElementEventArgs) Handles popupPrompt.ElementLoad
        Try
            Dim elements = e.Element.FindElementsByClass("rad-translatable")
            For Each element As DxHtmlElement In elements
                ' The "promptText" element takes the message given to ShowPrompt through the data
                ' context. Other translatable elements in the popup translate their own text.
                If element.Id = "promptText" Then
                    TranslateElement(element, CType(popupPrompt.DataContext, PromptDataContext).PromptErrorText)
                Else
                    TranslateElement(element)
                End If
            Next
        Catch ex As Exception
            _app.SysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub OnEnterPressed(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyDown, txtUserName.KeyDown
        ' Enter in either box submits the form, the same as clicking the login button.
        If e.KeyCode = Keys.Enter Then
            HandleLogin()
        End If
    End Sub

End Class
End Namespace
