' Gives the application's DevExpress forms a common base that saves and restores each form's size,
' position and window state under a per-form key through gRadBaseFormManager. It maps function
' keys to help, find, enquiry, translator and diagnostic actions. It records Started, Shown and
' Closed metrics under one Guid per form instance. Assigning mSysArgs also wires objObjectEvents,
' and the form re-raises that object's events as its own. On Load the designer bounds are captured
' before saved settings are applied; on Shown the form walks its objects for security and
' translation and announces itself; on closing it writes its bounds back.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports DevExpress.XtraLayout.Utils
Imports Torvovia.Core
Imports Torvovia.Framework
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Metrics
Imports Torvovia.Reporting
Imports Torvovia.WinUI.Helpers

Namespace BaseForms
''' <summary>
''' Derived forms inherit the settings memory, key handling and walk behaviour, while IGenericUI is
''' met by the reflection accessors SetControlValueByPropertyName and GetControlValueByPropertyName.
''' </summary>
Public Class BaseForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IGenericUI

#Region "Fields"

    ''' <summary>
    ''' Snapshot of the bounds and window state saved per form; ToString yields
    ''' Width;Height;X;Y;WindowState, the same order SizeArrayIndex reads back, so a form 800 wide
    ''' and 600 high at (100, 50) stores 800;600;100;50 followed by its state.
    ''' </summary>
    Private Class FormProperties
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public WindowStateValue As FormWindowState
        Public Overrides Function ToString() As String
            Dim sb As New StringBuilder
            sb.Append(Me.Width)
            sb.Append(";")
            sb.Append(Me.Height)
            sb.Append(";")
            sb.Append(Me.X)
            sb.Append(";")
            sb.Append(Me.Y)
            sb.Append(";")
            sb.Append(Me.WindowStateValue)
            Return sb.ToString
        End Function
    End Class

    ''' <summary>
    ''' Position of each field in the split settings string; it must stay in step with
    ''' FormProperties.ToString.
    ''' </summary>
    Private Enum SizeArrayIndex
        Width = 0
        Height = 1
        LocationX = 2
        LocationY = 3
        WindowState = 4
    End Enum


    ''' <summary>
    ''' Shared system arguments used by TranslateText and WalkObject, independent of any one form's
    ''' mSysArgs.
    ''' </summary>
    Public Shared Property BaseFormSysArgs As ISystemArguments

    ''' <summary>
    ''' Held only between BeforeWalkObjects and AfterWalkObjects so its SecurityApplied event
    ''' reaches this form during a walk; WithEvents re-wires the handler on each assignment.
    ''' </summary>
    Private WithEvents _securityManager As IObjectWalkerSecurityManager

    Private __sysArgs As ISystemArguments

    ''' <summary>
    ''' Setting this also repoints objObjectEvents, and because that field is WithEvents its
    ''' handlers move to the new events object; Nothing clears both so the form stops listening.
    ''' </summary>
    Protected Friend Property mSysArgs As ISystemArguments
        Get
            Return __sysArgs
        End Get
        Set(value As ISystemArguments)
            __sysArgs = value
            If value Is Nothing Then
                objObjectEvents = Nothing
                Exit Property
            End If
            objObjectEvents = value.ObjectEvents
        End Set
    End Property

    ''' <summary>
    ''' Shared sink for form lifecycle metrics; while it is Nothing, AddMetric records nothing.
    ''' </summary>
    Public Shared Property MetricsRecorder As IMetricsRecorder


#End Region ' Fields


#Region "Construction"

    ''' <summary>
    ''' Defaults the settings key to the full type name, applies the shared icon if one was set
    ''' beforehand, and logs the Started metric, which also creates FormId.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mRememberSizeKeyName = Me.GetType.ToString
        If Not ApplicationIcon Is Nothing Then Me.Icon = ApplicationIcon

        AddMetric(Constants.ApplicationMetricActivityIndex.Started)
    End Sub

    ''' <summary>
    ''' When True, Shown skips announcing the form through objObjectEvents.RequestObject.
    ''' </summary>
    Public Property ExcludeFromRibbon As Boolean

    Public Property IsSingleInstanceForm As Boolean

    ''' <summary>
    ''' Read by WalkObjects through its backing field; False stops the whole security and
    ''' translation walk for this form.
    ''' </summary>
    <DefaultValue(True)>
    Public Property WalkObjectsEnabled As Boolean = True

    Public Shared Property ApplicationIcon As System.Drawing.Icon

    Public Shared Property ApplicationSvgLogo As Byte()

    ''' <summary>
    ''' This key names both the saved settings and the metrics, so overriding it changes both.
    ''' </summary>
    Public Overridable Function RememberSizeKeyName() As String
        Return mRememberSizeKeyName
    End Function

#End Region 'Construction

#Region "Form Loading / Closing"
#Region "Bindable methods / properties"

    ''' <summary>
    ''' Lets several instances, or an owning form, share or separate saved settings; it has to be
    ''' called before Load, which reads the key.
    ''' </summary>
    Public Sub RememberSizeKeySet(keyName As String)
        mRememberSizeKeyName = keyName
    End Sub

    ''' <summary>
    ''' Builds the key from a form name and the control's name, e.g. "Orders" and a control named
    ''' "grid1" give "Orders.grid1".
    ''' </summary>
    Public Sub RememberSizeKeySet(formName As String, ctrl As Control)
        mRememberSizeKeyName = formName & "." & ctrl.Name
    End Sub

    ''' <summary>
    ''' Reads the saved string once and caches it in mSettingsRestoreString, so a later Load reuses
    ''' it instead of reading again; returns False when nothing is stored under the current key.
    ''' </summary>
    Public Function RememberSizeKeyHasValues() As Boolean
        ' Note; used when a form has more than one instance and remembrence should be controlled by the owning form.
        ' 	ex. DTL form remembrence is handled by the owning PROCE form.
        Dim bReturn As Boolean
        If Len(mSettingsRestoreString) = 0 Then
            mSettingsRestoreString = gRadBaseFormManager.GetValue(FormSettingBranchName, mRememberSizeKeyName, "")
        End If
        bReturn = (Len(mSettingsRestoreString) > 0)
        Return bReturn
    End Function

#End Region

    ''' <summary>
    ''' Defaults to the full type name, the same key the Ctrl+F12 help topic editor is opened with.
    ''' </summary>
    Public Overridable ReadOnly Property HelpTopicEntryKey As String
        Get
            Return (Me.GetType.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Looks up the help file and this form's topic: with a page name it opens the file's URL plus
    ''' that page, otherwise the file's start. Setting Handled stops the event travelling further.
    ''' Nothing happens when no help file name is configured, and any failure is shown in a message
    ''' box.
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)

        Try
            Dim hfl As HelpFile = Help.GetHelpFileEntry()
            If Not hfl.Name Is Nothing AndAlso Not hfl.Name = "" Then

                Dim hdc As HelpTopic

                hdc = Help.GetHelpTopicEntry(HelpTopicEntryKey)

                ' Failed invocation of ShowHelp causes unhandled exception when two or more fields have focus
                If Not hdc.PageName Is Nothing AndAlso Not hdc.PageName = "" Then
                    'NB:      html files for windows help need to be 7 bit ascii char.
                    'NB2:     use programs->accessories->notepad in WIN98 to save as 7 bit ascii before registering
                    '           the help file
                    System.Windows.Forms.Help.ShowHelp(Me, hfl.Name, HelpNavigator.Topic, hfl.URL & hdc.PageName)
                    hevent.Handled = True
                Else
                    System.Windows.Forms.Help.ShowHelp(Me, hfl.Name)
                    hevent.Handled = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private mbSecurityControlSelectActive As Boolean
    ''' <summary>
    ''' Ctrl+F12 is caught here, before controls see it, and only for a super admin user; it opens
    ''' the help topic editor for this form type and reports the key as handled, while other keys go
    ''' through normal processing.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = (Keys.Control Or Keys.F12) AndAlso mSysArgs IsNot Nothing AndAlso mSysArgs.IsSuperAdminUser Then
            Dim helptopicFrm = New Torvovia.WinUI.frmHelpTopic(Me.GetType.ToString())
            helptopicFrm.ShowDialog()
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    ''' <summary>
    ''' Logs Closed with the same FormId as Started and Shown, then drops mSysArgs, whose setter
    ''' also clears objObjectEvents and detaches its handlers.
    ''' </summary>
    Private Sub BaseForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        AddMetric(Constants.ApplicationMetricActivityIndex.Closed)

        'Set to nothing to free reference
        objObjectEvents = Nothing
        mSysArgs = Nothing
    End Sub

    ''' <summary>
    ''' One-shot veto: the next close attempt is cancelled and the flag resets, so a second attempt
    ''' closes normally.
    ''' </summary>
    Public FormClosingCancel As Boolean

    ''' <summary>
    ''' Bounds are saved only when remembering is on, the form is not hosted in a Panel and the
    ''' manager exists.
    ''' </summary>
    Private Sub FormStd_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If FormClosingCancel Then
            FormClosingCancel = False
            e.Cancel = True
            Exit Sub
        End If

        Try
            If IsDisposed Then Exit Sub  ' Application exit task; should go into each form disposed method

            If RememberSizeEnabled Then
                ' The match is on the exact type name Panel, so a form placed in one is neither
                ' saved here nor restored in Load.
                If Not Me.Parent Is Nothing Then
                    Select Case Me.Parent.GetType.Name
                        Case "Panel" : Exit Sub
                    End Select
                End If

                If gRadBaseFormManager IsNot Nothing Then

                    Dim objFormProperties As FormProperties = Nothing

                    ' A maximized form saves its RestoreBounds, the normal size it returns to,
                    ' with state Maximized; a minimized form saves the normal bounds captured
                    ' during restore, as Normal, so it does not reopen minimized. Both cases need
                    ' mNormalFormProperties, which is cleared after each save.
                    Select Case Me.WindowState
                        Case FormWindowState.Normal
                            SettingsCompile(objFormProperties)
                        Case FormWindowState.Maximized
                            If mNormalFormProperties Is Nothing Then Exit Sub
                            SettingsCompile(objFormProperties)
                            objFormProperties.Width = Me.RestoreBounds.Width
                            objFormProperties.Height = Me.RestoreBounds.Height
                            objFormProperties.X = Me.RestoreBounds.X
                            objFormProperties.Y = Me.RestoreBounds.Y
                            objFormProperties.WindowStateValue = FormWindowState.Maximized
                        Case FormWindowState.Minimized
                            If mNormalFormProperties Is Nothing Then Exit Sub
                            ' This is the same object as mNormalFormProperties, not a copy, so its
                            ' state is changed in place before the field is cleared.
                            objFormProperties = mNormalFormProperties
                            objFormProperties.WindowStateValue = FormWindowState.Normal
                    End Select

                    ' Written under the FormSettings branch and this form's key, as the string
                    ' Load later splits.
                    gRadBaseFormManager.SetValue(FormSettingBranchName, mRememberSizeKeyName, objFormProperties.ToString)
                    mNormalFormProperties = Nothing
                End If

            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private mEscapeKeyClosesForm As Boolean = True

    ''' <summary>Escape key closes form by default.</summary>
    Public Property EscapeKeyClosesForm As Boolean
        Get
            Return mEscapeKeyClosesForm
        End Get
        Set(value As Boolean)
            mEscapeKeyClosesForm = value
        End Set
    End Property

    ''' <summary>
    ''' Key map: Esc closes if allowed, Ctrl+F9 restores designer bounds, other F9 combinations
    ''' raise ShowEnquiry, Ctrl+Shift+F10 opens the security admin view for super admins or form
    ''' details for others, Ctrl+F10 opens the translator for translators, F1 raises ShowHelp,
    ''' Ctrl+Shift+F11 lists open forms, Ctrl+F11 shows form details, F5 refreshes a list control.
    ''' Branch order matters: the Ctrl+F9 test must precede the plain F9 test.
    ''' </summary>
    Private Sub FormStd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If IsDisposed Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Escape Then
            If EscapeKeyClosesForm Then
                e.Handled = True
                Close()
            End If
        ElseIf e.KeyCode = Keys.F9 AndAlso e.Modifiers = Keys.Control Then
            OriginalSettingsRestore()
        ElseIf e.KeyCode = Keys.F10 Then
            If e.Control AndAlso e.Shift Then
                If mSysArgs Is Nothing OrElse Not mSysArgs.IsSuperAdminUser Then
                    ShowFormDetailsMessageBox()
                Else
                    'toggle the super admin form on a per form basis 
                    SecurityAdminViewLoad(Me)
                End If
            ElseIf e.Control Then
                If mSysArgs IsNot Nothing AndAlso mSysArgs.IsTranslator Then
                    ShowTranslatorForm()
                End If
            End If
        ElseIf e.KeyCode = Keys.F9 Then
            ' Prefers the form's own events object and falls back to the one held by mSysArgs.
            If objObjectEvents IsNot Nothing Then
                objObjectEvents.ObjectChanged("ShowEnquiry", 0, Nothing)
            ElseIf mSysArgs IsNot Nothing Then
                mSysArgs.ObjectEvents.ObjectChanged("ShowEnquiry", 0, Nothing)
            End If
        ElseIf e.KeyCode = Keys.F AndAlso e.Modifiers = Keys.Control Then
            ' A new find form is built and shown only while
            ' BaseFindForm.Open is false.
            If Not BaseFindForm.Open Then
                Dim frmFind As New BaseFindForm(mSysArgs)
                frmFind.Show()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            If objObjectEvents IsNot Nothing Then
                objObjectEvents.ObjectChanged("ShowHelp", 0, Nothing)
            ElseIf mSysArgs IsNot Nothing Then
                mSysArgs.ObjectEvents.ObjectChanged("ShowHelp", 0, Nothing)
            End If
        ElseIf e.KeyCode = Keys.F11 AndAlso e.Modifiers = (Keys.Shift Or Keys.Control) Then
            ShowOpenForms()
        ElseIf e.KeyCode = Keys.F11 AndAlso e.Modifiers = Keys.Control Then
            ShowFormDetailsMessageBox()
        ElseIf e.KeyCode = Keys.F5 Then
            Dim active = ActiveControl
            ' Refreshes only when the form's ActiveControl is itself a BaseListControl; otherwise
            ' F5 does nothing.
            If TypeOf active Is BaseListControl Then
                CType(active, BaseListControl).RefreshData()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Lists every open form as Name[Text], one per line, marking disposed ones.
    ''' </summary>
    Private Sub ShowOpenForms()
        Dim openFormsText As New StringBuilder
        For Each openForm As Form In System.Windows.Forms.Application.OpenForms
            If openFormsText.Length > 0 Then
                openFormsText.Append(vbCrLf)
            End If
            openFormsText.Append(openForm.Name & "[" & openForm.Text & "]  " & CStr(IIf(openForm.IsDisposed, "Disposed", "")))
        Next
        MessageBoxShowInfo(openFormsText.ToString, "Open Forms:")
    End Sub
    ''' <summary>
    ''' Shows the full runtime type and the name of its direct base type, e.g. a form deriving
    ''' straight from this class shows BaseForm as the base.
    ''' </summary>
    Protected Overridable Sub ShowFormDetailsMessageBox()
        MessageBoxShowInfo(String.Format("Current Form: {0}{1}Base Form...: {2}",
                                           Me.GetType.ToString(), vbCrLf, Me.GetType.BaseType.Name), "Form Details")
    End Sub

    ''' <summary>
    ''' Opens the translator on this form's caption with the English words collected during the last
    ''' WalkObjects run with translation on; forms with TranslationEnabled False only get a notice.
    ''' </summary>
    Protected Overridable Sub ShowTranslatorForm()
        If mSysArgs Is Nothing Then Exit Sub

        If Not TranslationEnabled Then
            MessageBoxShowInfo("This Form is not translateable.", Text)
            Exit Sub
        End If

        Try

            Dim translator As New Torvovia.WinUI.TranslatorForm(mSysArgs)
            translator.OpenForm(Text, TranslatorEnglishWordsCache)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the shared BaseFormSysArgs, not this form's mSysArgs; when translation is off or those
    ''' arguments are missing, the text comes back unchanged.
    ''' </summary>
    Public Function TranslateText(value As String) As String

        'Translate using translation service.
        If BaseFormSysArgs IsNot Nothing AndAlso BaseFormSysArgs.CoreApp.Translator.Enabled Then
            value = BaseFormSysArgs.CoreApp.Translator.TranslateText(value)
        End If
        'Return value
        Return value
    End Function

    ''' <summary>
    ''' With Enter used as Tab, Enter moves focus forward and Shift+Enter moves it backward, while
    ''' Ctrl+Enter is left alone. The test compares the modifier text, so only Shift on its own goes
    ''' backward; Alt+Enter, for example, still moves forward.
    ''' </summary>
    Private Sub FormStd_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim bForward As Boolean
        Dim oTab As Control
        If mbEnterKeyUsedAsTab AndAlso e.KeyCode = Keys.Enter AndAlso Not e.Control Then
            oTab = ActiveControl
            Select Case e.Modifiers.ToString
                Case "Shift" : bForward = False
                Case Else : bForward = True
            End Select
            TabToNextControl(oTab, bForward)
        End If
    End Sub
    ''' <summary>
    ''' Asks the control's container for the next control. Past the end, GetNextControl with Nothing
    ''' wraps to the first control, or to the last when going backward. Controls without TabStop are
    ''' skipped by recursing from them.
    ''' </summary>
    Protected Overridable Sub TabToNextControl(ByVal myControl As Control, ByVal bForward As Boolean)

        Dim oControl As Control = myControl.GetContainerControl
        myControl = oControl.GetNextControl(myControl, bForward)
        If myControl Is Nothing Then myControl = oControl.GetNextControl(myControl, bForward)
        If Not myControl Is Nothing Then
            If myControl.TabStop Then
                myControl.Focus()
            Else
                TabToNextControl(myControl, bForward)
            End If
        End If
    End Sub
#End Region    ' FormClosing

#Region "Form Loading"
    ''' <summary>
    ''' Captures the designer bounds into mOriginalFormProperties before applying the saved string,
    ''' so Ctrl+F9 and the off-screen check in Shown can return to them; the saved string may
    ''' already be cached by RememberSizeKeyHasValues.
    ''' </summary>
    Private Sub FormStd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' We  only remember the size if we have enabled this

        If mbRememberSizeEnabled Then
            Dim okToRestore As Boolean = True
            If Not Me.Parent Is Nothing Then
                Select Case Me.Parent.GetType.Name
                    Case "Panel" : okToRestore = False
                    Case Else
                End Select
            End If
            If okToRestore AndAlso gRadBaseFormManager IsNot Nothing Then
                SettingsCompile(mOriginalFormProperties)

                If Len(mSettingsRestoreString) = 0 Then
                    mSettingsRestoreString = gRadBaseFormManager.GetValue(FormSettingBranchName, mRememberSizeKeyName, "")
                End If
                SettingsRestore(mSettingsRestoreString)
                mbReadyToStoreSettings = True
            End If

        End If

        ' Picks up the application-wide Enter-as-Tab choice; failures are ignored and the default
        ' False stays.
        Try
            If gRadBaseFormManager IsNot Nothing Then
                EnterKeyUsedAsTab = gRadBaseFormManager.UseEnterKeyAsTab
            End If
        Catch
        Finally
        End Try

    End Sub

#End Region ' Form Load

#Region "Settings Memory Methods"
    ' Memory Form Size/Location


    Public Property RememberSizeEnabled() As Boolean
        Get
            Return mbRememberSizeEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbRememberSizeEnabled = Value
        End Set
    End Property

    Private Sub FormPropertiesStore()
        If mbReadyToStoreSettings Then
            Select Case Me.WindowState
                Case FormWindowState.Maximized
                Case FormWindowState.Normal
            End Select
        End If
    End Sub

    Private Sub FormStd_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        Try
            FormPropertiesStore()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Order: the walk runs first, then a form whose top-left lies in no screen's working area is
    ''' reset to its designer bounds, then the form is announced for the ribbon (errors only go to
    ''' the console), and last the Shown metric is logged.
    ''' </summary>
    Private Sub BaseForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        WalkObjects()

        If mbRememberSizeEnabled AndAlso Not IsOnScreen(Me) Then
            OriginalSettingsRestore()
        End If


        Try
            If Not ExcludeFromRibbon AndAlso objObjectEvents IsNot Nothing Then
                objObjectEvents.RequestObject(String.Empty, Me.GetType.Name, Me)
            End If

        Catch ex As Exception
            Console.WriteLine("Exception raising base form show object event: " & ex.Message)
        End Try


        AddMetric(Constants.ApplicationMetricActivityIndex.Shown)
    End Sub

    ''' <summary>
    ''' FormId is created on first use (a Guid equal to Nothing is Guid.Empty), so all metrics of
    ''' one form instance share it.
    ''' </summary>
    Public Overridable Sub AddMetric(ByVal activity As Constants.ApplicationMetricActivityIndex)
        If MetricsRecorder Is Nothing Then Exit Sub

        If FormId = Nothing Then FormId = Guid.NewGuid()

        Dim metric As New MetricItem(activity, RememberSizeKeyName(), FormId)
        MetricsRecorder.AddMetric(metric)

    End Sub


    ''' <summary>
    ''' Negative left or top values are clamped to 0 before testing, so a maximized window at (-8,
    ''' -8) is tested as (0, 0) and counts as on screen when a working area contains that point.
    ''' Only the top-left corner is checked.
    ''' </summary>
    Private Function IsOnScreen(ByVal targetForm As Form) As Boolean
        Dim screens As Screen() = Screen.AllScreens
        Dim screenLeft As Integer = If(targetForm.Left < 0, 0, targetForm.Left)
        Dim screenTop As Integer = If(targetForm.Top < 0, 0, targetForm.Top)
        Dim formTopLeft = New Point(screenLeft, screenTop)
        For Each workingScreen As Screen In screens
            If workingScreen.WorkingArea.Contains(formTopLeft) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub FormStd_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Not DesignMode Then
            Try

                FormPropertiesStore()

            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills a snapshot of the current bounds and state, creating it first if it is Nothing; ByRef
    ''' lets a Nothing field such as mOriginalFormProperties be created in place.
    ''' </summary>
    Private Sub SettingsCompile(ByRef MyFormProperties As FormProperties)
        If MyFormProperties Is Nothing Then
            MyFormProperties = New FormProperties
        End If
        With MyFormProperties
            .Width = Me.Width
            .Height = Me.Height
            .X = Me.Location.X
            .Y = Me.Location.Y
            .WindowStateValue = Me.WindowState
        End With
    End Sub
    ''' <summary>
    ''' Applies a snapshot exactly, including smaller sizes and its window state; any failure is
    ''' ignored.
    ''' </summary>
    Private Sub SettingsRestore(ByRef MyFormProperties As FormProperties)
        Try

            With MyFormProperties
                Me.Location = New System.Drawing.Point(.X, .Y)
                Me.Width = .Width
                Me.Height = .Height
                Me.WindowState = .WindowStateValue
            End With

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the snapshot overload, width and height only grow: a saved width of 800 on a form now
    ''' 1000 wide keeps 1000, while 1200 widens it. Location is applied as saved, then the normal
    ''' bounds are captured into mNormalFormProperties before the window state changes, so a later
    ''' minimized close can save them.
    ''' </summary>
    Private Sub SettingsRestore(ByVal MySettings As String)
        Dim S() As String
        Dim iX As Integer

        If Len(MySettings) > 0 Then
            Try
                S = Split(MySettings, ";")
                Try
                    ' String parts convert implicitly; a missing or non-numeric part throws and
                    ' ends the inner block, keeping whatever was already applied.
                    iX = S(SizeArrayIndex.Width)
                    If iX > Me.Width Then Me.Width = iX
                    iX = S(SizeArrayIndex.Height)
                    If iX > Me.Height Then Me.Height = iX
                    Me.Location = New System.Drawing.Point(S(SizeArrayIndex.LocationX), S(SizeArrayIndex.LocationY))
                    SettingsCompile(mNormalFormProperties)

                    ' Important on restore to only show once/maximize once otherwise ends up
                    ' maximized but sometimes has 2 restore buttons at top.
                    Dim actSetting As FormWindowState = CInt(S(SizeArrayIndex.WindowState))
                    ' A saved Minimized reopens as Normal; any state other than Normal or
                    ' Minimized is treated as Maximized.
                    Select Case actSetting
                        Case FormWindowState.Normal, FormWindowState.Minimized
                            Me.WindowState = FormWindowState.Normal
                        Case Else
                            Me.WindowState = FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized
                    End Select
                Catch
                    ' form windowstate minimized not restored to maximized state
                End Try

            Catch
                Me.WindowState = FormWindowState.Normal
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Normal bounds used when saving a maximized or minimized form; starts as an empty snapshot,
    ''' is filled during restore and is cleared after each save.
    ''' </summary>
    Private mNormalFormProperties As New FormProperties
    ''' <summary>
    ''' Designer bounds captured at Load, before saved settings are applied.
    ''' </summary>
    Private mOriginalFormProperties As FormProperties
    ''' <summary>
    ''' Returns the form to its designer bounds and state and confirms it, using a translated
    ''' message when system arguments exist; nothing happens if Load never captured those bounds.
    ''' </summary>
    Private Sub OriginalSettingsRestore()
        If mOriginalFormProperties IsNot Nothing Then

            SettingsRestore(mOriginalFormProperties)


            If mSysArgs Is Nothing Then
                MsgBox("Original Form Settings Restored", MsgBoxStyle.Information, String.Empty)
            Else
                MessageBoxShowInfo(mSysArgs.CoreApp.GetEnumMessage(TorvoviaWinUIMessages.OriginalFormSettingsRestored), Text)
            End If
        End If
    End Sub

    Private mbEnterKeyUsedAsTab As Boolean = False

    ''' <summary>
    ''' Enabling clears AcceptButton so Enter is not taken by the default button; disabling does not
    ''' bring it back.
    ''' </summary>
    Public Property EnterKeyUsedAsTab As Boolean
        Get
            Return mbEnterKeyUsedAsTab
        End Get
        Set(value As Boolean)
            mbEnterKeyUsedAsTab = value
            Try
                'Handle Me.AcceptButton to disable dotnet button firing
                With Me
                    If value AndAlso Not .AcceptButton Is Nothing Then
                        .AcceptButton = Nothing
                    End If
                End With

            Catch ex As System.Exception
            Finally
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Settings branch shared by all forms; within it, each form uses mRememberSizeKeyName as its
    ''' key.
    ''' </summary>
    Private Const FormSettingBranchName As String = "FormSettings"
    Private mbRememberSizeEnabled As Boolean = True
    Private mbReadyToStoreSettings As Boolean        'to stop reading widths before form loads
    ''' <summary>
    ''' Cache of the saved string, filled by RememberSizeKeyHasValues or Load.
    ''' </summary>
    Private mSettingsRestoreString As String = String.Empty
    ''' <summary>
    ''' Empty until the first AddMetric call.
    ''' </summary>
    Private FormId As Guid

    Private Const SETTINGS_SPLITTER As String = ";"

    ''' <summary>
    ''' Set to the full type name in the constructor unless RememberSizeKeySet changes it.
    ''' </summary>
    Private mRememberSizeKeyName As String

#End Region ' Memory Methods

#Region "Objects Events"

    ''' <summary>
    ''' The form re-raises each events-object event with the same arguments, so consumers can
    ''' subscribe to the form rather than to the shared events object.
    ''' </summary>
    Public Event RequestObjectData(ByVal ObjectType As String, ByVal RequestObjectDataType As Torvovia.Interfaces.IObjectEvents.ObjectDataType, ByVal eData As Object)
    Public Event ObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object)
    Public Event SendMessage(ByVal MessageId As Long, ByVal Message As Object)

    Public Event RequestListOfIDataObjectNames(ByVal datObjectNames As Microsoft.VisualBasic.Collection)
    Public Event RequestObject(ByVal assemblyName As String, ByVal typeName As String, ByRef eObject As Object)
    Public Event RequestRadProcessObject(ByVal radProcessID As Guid, ByRef eObject As Object)


    ''' <summary>
    ''' WithEvents, so the handlers below attach when mSysArgs assigns it and detach when it is
    ''' cleared.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        RaiseEvent ObjectChanged(ObjectType, Action, Values)
    End Sub
    Private Sub objObjectEvents_evtRequestListOfIDataObjectNames(ByVal datObjectNames As Microsoft.VisualBasic.Collection) Handles objObjectEvents.evtRequestListOfIDataObjectNames
        RaiseEvent RequestListOfIDataObjectNames(datObjectNames)
    End Sub
    ''' <summary>
    ''' eObject is ByRef, so an object set by a handler of the re-raised event flows back to the
    ''' original raiser.
    ''' </summary>
    Private Sub objObjectEvents_evtRequestObject(ByVal assemblyName As String, ByVal typeName As String, ByRef eObject As Object) Handles objObjectEvents.evtRequestObject
        RaiseEvent RequestObject(assemblyName, typeName, eObject)
    End Sub
    Private Sub objObjectEvents_evtRequestObjectData(ByVal ObjectType As String, ByVal RequestObjectDataType As Torvovia.Interfaces.IObjectEvents.ObjectDataType, ByVal eData As Object) Handles objObjectEvents.evtRequestObjectData
        RaiseEvent RequestObjectData(ObjectType, RequestObjectDataType, eData)
    End Sub
    Private Sub objObjectEvents_evtRequestRadProcessObject(ByVal radProcessID As Guid, ByRef eObject As Object) Handles objObjectEvents.evtRequestRadProcessObject
        RaiseEvent RequestRadProcessObject(radProcessID, eObject)
    End Sub
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        RaiseEvent SendMessage(MessageId, Message)
    End Sub
#End Region ' Objects Events 


#Region "SysArgs Helpers"

    Public Sub RestoreFormWindowState()
        ' Delegate to the static implementation
        UIHelper.RestoreFormWindowState(Me)

    End Sub
    ''' <summary>
    ''' Sets a public instance property of the runtime type by exact, case-sensitive name; an
    ''' unknown name throws ApplicationException, and the value must suit the property's type.
    ''' </summary>
    Public Overridable Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object) Implements IGenericUI.SetControlValueByPropertyName
        Dim propertyInfo = Me.GetType().GetProperty(propertyName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
        If propertyInfo Is Nothing Then
            Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", propertyName))
        End If
        propertyInfo.SetValue(Me, value, Nothing)
    End Sub

    ''' <summary>
    ''' Reads a public instance property the same way; unknown names throw rather than returning
    ''' Nothing.
    ''' </summary>
    Public Overridable Function GetControlValueByPropertyName(ByVal propertyName As String) As Object Implements IGenericUI.GetControlValueByPropertyName
        Dim propertyInfo = Me.GetType().GetProperty(propertyName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
        If propertyInfo Is Nothing Then
            Throw New ApplicationException(String.Format("FilterArgument property of {0} not found.", propertyName))
        End If
        Return propertyInfo.GetValue(Me, Nothing)
    End Function
#End Region '' Systems Args Help Methods

#Region "Translation"

    ''' <summary>
    ''' False makes IsTranslationOn False, so WalkObjects collects no words and the translator form
    ''' only shows a notice.
    ''' </summary>
    <DefaultValue(True)>
    Public Property TranslationEnabled As Boolean = True
    <DefaultValue(True)>
    Public Property SecurityEnabled As Boolean = True

    ''' <summary>
    ''' Runs on Activated despite its name; it records this form as Application.FocusedForm unless
    ''' the form is the find form itself, so opening the find form leaves the form behind it
    ''' recorded.
    ''' </summary>
    Private Sub BaseForm_Enter(sender As Object, e As EventArgs) Handles Me.Activated
        If TypeOf Me IsNot BaseFindForm Then
            Application.FocusedForm = Me
        End If
    End Sub

    ''' <summary> Called before the Security, Translator and Metadata walk. Flagging the Cancel 
    ''' property of the uncancellable argument ends the process prior to the walk.</summary>
    ''' <remarks> Override to prevent the walk.</remarks>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Protected Overridable Sub BeforeWalkObjects(ByVal sender As Object, ByRef cancel As Boolean)
        ' Taking the manager here attaches the SecurityApplied handler for the duration of the
        ' walk; an override that skips the base call leaves grid column customization untouched by
        ' security.
        Me._securityManager = gRadBaseFormManager.SysArgs.CoreApp.ObjectWalker.SecurityManager
    End Sub

    ''' <summary> Called after the Security, Translator and Metadata walk.</summary>
    ''' <remarks> Override to process post wal events.</remarks>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Protected Overridable Sub AfterWalkObjects(ByVal sender As Object)
        ' Clearing the field detaches the handler; this call is skipped when the walk is cancelled
        ' or throws.
        Me._securityManager = Nothing
    End Sub

    ''' <summary> Called during an Walk Objects event when an exception is caught and the Cancel 
    ''' property of the uncancellable argument is flagged to True.</summary>
    ''' <remarks> Override to add a custom response.</remarks>
    <EditorBrowsable(EditorBrowsableState.Advanced)>
    Protected Overridable Sub OnFormWalkObjectsError(ByVal sender As Object, ex As Exception)
    End Sub

    ''' <summary>
    ''' Walks a single object through the shared BaseFormSysArgs with an empty key; without those
    ''' arguments it does nothing.
    ''' </summary>
    Public Sub WalkObject(ByVal sender As Object)
        If BaseFormSysArgs IsNot Nothing Then
            BaseFormSysArgs.CoreApp.Walk(sender, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Requires WalkObjectsEnabled and mSysArgs. With translation on, it starts a fresh word cache
    ''' and listens for translation requests; the Finally block switches that off and removes the
    ''' handler even on cancel, because Exit Sub inside Try still runs Finally. Exceptions go to
    ''' OnFormWalkObjectsError.
    ''' </summary>
    Public Overridable Sub WalkObjects()
        If _WalkObjectsEnabled = False OrElse mSysArgs Is Nothing Then Exit Sub ' Enable only BaseFrom from Walking objects
        Dim cancel As Boolean = False
        Dim translationIsOn As Boolean = IsTranslationOn()
        Try
            If translationIsOn Then
                mSysArgs.CoreApp.Translator.RaiseTextTranslationCalls = True
                Me.TranslatorEnglishWordsCache = New List(Of String)
                AddHandler mSysArgs.CoreApp.Translator.TextTranslationRequested, AddressOf Translator_TextTranslationRequested
            End If

            BeforeWalkObjects(Me, cancel)
            If cancel Then Exit Sub
            ' This walk enables/and disables the full form

            Select Case gRadBaseFormManager.SysArgs.CoreApp.SecuritySystemId
                Case Constants.SecuritySystemIndex.EasyLegislatorSecurity
                    gRadBaseFormManager.SysArgs.CoreApp.Walk(Me.GetType.ToString, Me)
                    SecurityRun(Me)
                Case Else
                    gRadBaseFormManager.SysArgs.CoreApp.Walk(Me.GetType.ToString, Me)
            End Select
            AfterWalkObjects(Me)

        Catch ex As Exception
            OnFormWalkObjectsError(Me, ex)
        Finally

            If translationIsOn Then
                mSysArgs.CoreApp.Translator.RaiseTextTranslationCalls = False
                RemoveHandler mSysArgs.CoreApp.Translator.TextTranslationRequested, AddressOf Translator_TextTranslationRequested
            End If
        End Try
    End Sub

    ''' <summary>
    ''' All three conditions must hold: the form allows translation, the translator is enabled, and
    ''' the user is a translator. mSysArgs must not be Nothing here.
    ''' </summary>
    Public Function IsTranslationOn() As Boolean
        Return TranslationEnabled AndAlso mSysArgs.CoreApp.Translator.Enabled AndAlso mSysArgs.IsTranslator
    End Function

    Protected Property TranslatorEnglishWordsCache As List(Of String)

    ''' <summary>Create an English Translate Cache of form field values so the translator tool may
    ''' create customer override translate language definitions.</summary>
    Protected Overridable Sub Translator_TextTranslationRequested(sender As Object, text As String)
        If String.IsNullOrEmpty(text) Then Exit Sub

        If TranslatorEnglishWordsCache.Contains(text, StringComparer.OrdinalIgnoreCase) Then Exit Sub

        TranslatorEnglishWordsCache.Add(text)
    End Sub

    Public Overridable ReadOnly Property SingleInstanceFormArgs As String
        Get
            Return String.Empty
        End Get
    End Property

#End Region 'Translation

#Region "LayoutVisibility"
    ''' <summary>
    ''' True maps to Always and False to Never, for binding a flag to a layout item's visibility.
    ''' </summary>
    Public Function BooleanToLayoutVisibility(value As Boolean) As DevExpress.XtraLayout.Utils.LayoutVisibility
        Return If(value, LayoutVisibility.Always, LayoutVisibility.Never)
    End Function
#End Region

#Region "Message Boxes"
    Public Function MessageBoxShowInfo(ByVal text As String) As System.Windows.Forms.DialogResult
        Return MessageBoxShow(text, String.Empty, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
    End Function
    Public Function MessageBoxShowInfo(ByVal text As String, ByVal caption As String) As System.Windows.Forms.DialogResult
        Return MessageBoxShow(text, caption, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
    End Function
    Public Function MessageBoxShowWarn(ByVal text As String) As System.Windows.Forms.DialogResult
        Return MessageBoxShow(text, String.Empty, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
    End Function
    Public Function MessageBoxShowWarn(ByVal text As String, ByVal caption As String) As System.Windows.Forms.DialogResult
        Return MessageBoxShow(text, caption, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
    End Function

    ''' <summary>
    ''' All message overloads end in MessageBoxHelper; this one makes the first button the default.
    ''' </summary>
    Public Function MessageBoxShow(ByVal text As String, ByVal caption As String, ByVal buttons As System.Windows.Forms.MessageBoxButtons, ByVal icon As System.Windows.Forms.MessageBoxIcon) As System.Windows.Forms.DialogResult
        Return MessageBoxShow(text, caption, buttons, icon, DefaultButton:=System.Windows.Forms.MessageBoxDefaultButton.Button1)
    End Function
    Public Function MessageBoxShow(ByVal text As String, ByVal caption As String, ByVal buttons As System.Windows.Forms.MessageBoxButtons, ByVal icon As System.Windows.Forms.MessageBoxIcon, ByVal defaultButton As System.Windows.Forms.MessageBoxDefaultButton) As System.Windows.Forms.DialogResult
        'Delegate translation to the custom MessageBoxShow
        Return Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow(text, caption, buttons, icon, defaultButton)
    End Function

    Public Sub MessageBoxShowErr(ex As Exception, sender As Object)
        MessageBoxShowErr(String.Empty, ex, sender, False)
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text shows nothing.
    ''' </summary>
    Public Sub MessageBoxShowErr(text As String)
        If text.Trim.Length = 0 Then Exit Sub

        MessageBoxShowErr(text, String.Empty)
    End Sub
    ''' <summary>
    ''' Shows the result's ErrorMessage with no caption.
    ''' </summary>
    Public Sub MessageBoxShowErr(result As IMethodResult)
        MessageBoxShowErr(result.ErrorMessage, String.Empty)
    End Sub
    Public Sub MessageBoxShowErr(text As String, caption As String)
        MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Public Sub MessageBoxShowErr(message As String, ex As Exception)
        MessageBoxShowErr(message, ex, Nothing, False)
    End Sub
    ''' <summary>
    ''' The exception overloads funnel here; the shorter ones pass sendToLog as False.
    ''' </summary>
    Public Sub MessageBoxShowErr(message As String, ex As Exception, sender As Object, sendToLog As Boolean)
        Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShowErr(message, ex, sender, sendToLog)
    End Sub

    ''' <summary>
    ''' The default of -1 for both positions is passed unchanged to the helper.
    ''' </summary>
    Public Function InputBoxShow(prompt As String, Optional title As String = "", Optional defaultResponse As String = "", Optional xPos As Integer = -1, Optional yPos As Integer = -1) As String
        Return Torvovia.WinUI.Helpers.MessageBoxHelper.InputBoxShow(prompt, title, defaultResponse, xPos, yPos)
    End Function

#End Region 'Message Boxes

#Region "IGenericUIEvents Implemenation"

    'Receive delete child request from object, and delete locally the specified child object
    Public Event DeleteChildRequest(ByVal sender As Object, ByVal e As Torvovia.Interfaces.DeleteChildRequestArguments)

    Private Sub objObjectEvents_evtDeleteChildRequest(ByVal sender As Object, ByVal e As Torvovia.Interfaces.DeleteChildRequestArguments) Handles objObjectEvents.evtDeleteChildRequest
        RaiseEvent DeleteChildRequest(sender, e)
    End Sub

#End Region 'IGenericUIEvents Impelemenation

    ''' <summary>
    ''' When security changes a grid column's Visible property (the name is compared
    ''' case-insensitively), the same Boolean sets ShowInCustomizationForm, so a column hidden by
    ''' security also leaves the column chooser. DirectCast needs the value to be a boxed Boolean.
    ''' </summary>
    Private Sub _securityManager_SecurityApplied(control As Object, propertyName As String, value As Object) Handles _securityManager.SecurityApplied
        If TypeOf control Is DevExpress.XtraGrid.Columns.GridColumn AndAlso
                (propertyName.ToLower = "visible") Then
            CType(control, DevExpress.XtraGrid.Columns.GridColumn).OptionsColumn.ShowInCustomizationForm = DirectCast(value, Boolean)
        End If
    End Sub
End Class

End Namespace
