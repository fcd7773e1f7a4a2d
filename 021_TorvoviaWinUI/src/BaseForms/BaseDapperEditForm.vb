' Base edit form that tracks the loaded record's state and unsaved changes, and turns its Save,
' New and Cancel buttons and the Alt+S, Alt+N and Alt+C keys into events for derived forms or
' owners to handle. Editing code marks the form dirty through DirtyChanged or SetProperty, and
' DirtyReset clears it after a load or save. Before leaving a record, callers ask CanIMoveOn,
' which may prompt the user and raise DoSaveRecord. Validation errors are routed to controls
' registered by field name with AddDataBoundControl. Default values are pushed onto a new object
' by reflection.
Imports System.Data.Linq
Imports System.Text
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace BaseForms
Public Class BaseDapperEditForm
   Inherits BaseForm

   ''' <summary>
   ''' Signature for OnPropertyChanged, which SetProperty raises with the field name and both values
   ''' after marking the form dirty.
   ''' </summary>
   Public Delegate Sub PropertyChangedDelegate(ByVal fieldName As String, ByVal newValue As Object, ByVal oldValue As Object)
   Public Event OnPropertyChanged As PropertyChangedDelegate
   Public Property SavingParentRecord As Boolean

   ''' <summary>
   ''' Backing flag for IsLoading; while it is True, DirtyChanged ignores edits, so filling controls
   ''' from a record does not mark it dirty.
   ''' </summary>
   Private mIsLoading As Boolean
   ''' <summary>
   ''' Backing flag for IsClosing; CanIMoveOn sets it while its save prompt is open and returns
   ''' False on entry while it is set, so a re-entrant call cannot open a second prompt.
   ''' </summary>
   Private mIsClosing As Boolean

   <System.ComponentModel.Browsable(False)>
   Public Property ObjectChangedEventProcessing As Boolean

   ''' <summary>
   ''' Overridable so a derived form can back it with the object it edits.
   ''' </summary>
   <System.ComponentModel.Browsable(False)>
   Protected Overridable Property DapperObject As IDapperBusinessObject

   Private mShowBaseTabControl As Boolean = True
   <System.ComponentModel.DefaultValue(True)>
   Public Property ShowBaseTabControl As Boolean
      Get
         Return mShowBaseTabControl
      End Get
      Set(value As Boolean)
         mShowBaseTabControl = value
         With XtraTabCtrlBase
            .Visible = value
            ' Order matters: WinForms docks controls from the back of the z-order forward, so
            ' bringing the panel forward first and the tab control last leaves the buttons on the
            ' bottom edge with the tab control docked just above them.
            If value Then
               With PanelControlButtons
                  If ShowButtonsPanel Then
                     .Visible = True
                     .Dock = DockStyle.Bottom
                     .BringToFront()
                  End If
               End With
               .Dock = DockStyle.Bottom
               .BringToFront()
            End If
         End With
      End Set
   End Property

   ''' <summary>
   ''' NoRecord makes IsDirty report False and lets CanIMoveOn return True without prompting.
   ''' </summary>
   Public Enum BaseEditRecordStateIndex
      NoRecord = 0
      NewRecord = 1
      ExistingRecord = 2
   End Enum

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Overridable Property IsClosing As Boolean
      Get
         Return mIsClosing
      End Get
      Set(value As Boolean)
         mIsClosing = value
      End Set
   End Property


   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Overridable Property IsLoading As Boolean
      Get
         Return mIsLoading
      End Get
      Set(value As Boolean)
         mIsLoading = value
      End Set
   End Property

   Private mBaseEditRecordState As BaseEditRecordStateIndex = BaseEditRecordStateIndex.NoRecord
   <System.ComponentModel.Browsable(False)>
   Public Property BaseEditRecordState As BaseEditRecordStateIndex
      Get
         Return mBaseEditRecordState
      End Get
      Set(value As BaseEditRecordStateIndex)
         mBaseEditRecordState = value
      End Set
   End Property

   Private mbIsDirty As Boolean
   Public Property IsDirty As Boolean
      Get
         ' With no record loaded the stored flag is ignored; for example, mbIsDirty = True in
         ' state NoRecord still returns False.
         If BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Then
            Return False
         End If
         Return mbIsDirty
      End Get
      Set(value As Boolean)
         mbIsDirty = value
      End Set
   End Property

   ''' <summary>
   ''' Raised by DirtyChanged only on the clean-to-dirty transition, not on every edit.
   ''' </summary>
   Public Event DirtyFlagChanged()
   ''' <summary>
   ''' Raised by CanIMoveOn when the user answers Yes; a handler sets cancel to True to report that
   ''' the save did not happen, which keeps the user on the record.
   ''' </summary>
   Public Event DoSaveRecord(ByRef cancel As Boolean)

   Public Event SaveButtonClicked(ByRef cancel As Boolean)
   ''' <summary>
   ''' A handler that sets cancel to True stops CancelButton_Click from closing the form.
   ''' </summary>
   Public Event CancelButtonClicked(ByRef cancel As Boolean)

   Dim _readOnly As Boolean
   ''' <summary>
   ''' True hides Save and New, relabels the Cancel button "Close" and makes editors read-only.
   ''' _readOnly also makes CanIMoveOn skip its prompt and disables Alt+N and Alt+S.
   ''' </summary>
   Public WriteOnly Property [ReadOnly] As Boolean
      Set(value As Boolean)
         _readOnly = value

         Dim edit As Boolean = Not value
         SaveButton.Visible = edit
         NewButton.Visible = edit

         If value Then
            btnCancel.Text = "Close"
            SetAllControlsToReadOnly(Me.Controls)
         End If
      End Set
   End Property

   Private mShowButtonsPanel As Boolean = True
   <System.ComponentModel.DefaultValue(True)>
   Public Property ShowButtonsPanel As Boolean
      Get
         Return mShowButtonsPanel
      End Get
      Set(value As Boolean)
         mShowButtonsPanel = value
         With PanelControlButtons
            .Visible = value
         End With
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public ReadOnly Property SaveButton As SimpleButton
      Get
         Return btnSave
      End Get
   End Property

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public ReadOnly Property CancelCloseButton As SimpleButton
      Get
         Return btnCancel
      End Get
   End Property

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public ReadOnly Property NewButton As SimpleButton
      Get
         Return btnNew
      End Get
   End Property

   Private mSaveClosesForm As Boolean = True
   Public Property SaveClosesForm As Boolean
      Get
         Return mSaveClosesForm
      End Get
      Set(value As Boolean)
         mSaveClosesForm = value
         ' The caption is only changed when this setter runs; the form's initial caption comes
         ' from the designer.
         If value Then
            btnCancel.Text = "Cancel"
         Else
            btnCancel.Text = "Close"
         End If
      End Set
   End Property

   Public Sub New()
      InitializeComponent()
   End Sub

   ''' <summary>
   ''' Derived forms must override IsNew and SaveRecord; calling either base version throws.
   ''' </summary>
   Public Overridable Function IsNew() As Boolean
      Throw New NotImplementedException("Must override IsNew()")
   End Function

   Public Overridable Function SaveRecord() As Boolean
      Throw New NotImplementedException("Must override SaveRecord()")
   End Function

   Dim _Id As Object
   Public Overridable Property Id As Object
      Get
         Return _Id
      End Get
      Set(value As Object)
         _Id = value
      End Set
   End Property

   ''' <summary>
   ''' Meant for property setters, e.g. mName = SetProperty("Name", value, mName): it marks the form
   ''' dirty, raises OnPropertyChanged and hands back the new value. It sets IsDirty directly, so
   ''' unlike DirtyChanged it neither enables Save, raises DirtyFlagChanged nor checks IsLoading.
   ''' </summary>
   Protected Function SetProperty(Of T)(ByVal fieldName As String, ByVal newValue As T, ByVal oldValue As T) As T
      IsDirty = True
      RaiseEvent OnPropertyChanged(fieldName, newValue, oldValue)
      Return newValue
   End Function

   ''' <summary>
   ''' Call after loading or saving so that only later edits re-enable Save.
   ''' </summary>
   Public Overridable Sub DirtyReset()
      mbIsDirty = False
      Me.SaveButton.Enabled = False
   End Sub

   ''' <summary>
   ''' Ignored while loading; only the first change after a reset enables Save and raises
   ''' DirtyFlagChanged.
   ''' </summary>
   Public Overridable Sub DirtyChanged()
      If IsLoading Then Exit Sub
      If Not mbIsDirty Then
         mbIsDirty = True
         Me.SaveButton.Enabled = True
         RaiseEvent DirtyFlagChanged()
      End If
   End Sub

   ''' <summary>
   ''' Recurses into every control that has children, so editors inside any container are set.
   ''' </summary>
   Private Sub SetAllControlsToReadOnly(ctrlCollection As Control.ControlCollection)
      For Each ctrl As Control In ctrlCollection
         ' A BaseEdit's own child controls are not visited; only non-editor containers are
         ' recursed into.
         If TypeOf ctrl Is BaseEdit Then
            DirectCast(ctrl, BaseEdit).Properties.ReadOnly = True
         ElseIf ctrl.HasChildren Then
            SetAllControlsToReadOnly(ctrl.Controls)
         End If
      Next ctrl
   End Sub

   ''' <summary>
   ''' True when save security is enforced, the user is not an admin, and the Save button is hidden
   ''' or disabled.
   ''' </summary>
   Private Function SaveBlockedBySecurity() As Boolean
      ' Evaluated on each call, so later changes to the Save button's visibility or enabled state
      ' take effect.
      Return CoreRegistry.AppReg.EnforceSecurityOnSavingEditForms AndAlso Not mSysArgs.IsAdminUser AndAlso Not (btnSave.Visible AndAlso btnSave.Enabled)
   End Function

   ''' <summary>
   ''' Returns True when the caller may navigate away from or close the current record.
   ''' </summary>
   Public Overridable Function CanIMoveOn() As Boolean
      If IsClosing Then Return False
      If BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Or _readOnly Then Return True
      If mbIsDirty Then
         IsClosing = True
         Dim dRes As System.Windows.Forms.DialogResult

         ' When the user could not save anyway, pending changes are dropped without a prompt
         ' rather than offering a Save the user may not perform.
         If SaveBlockedBySecurity() Then
            IsClosing = False
            Return True
         End If

         ' Yes saves through DoSaveRecord, No discards and Cancel stays on the record; each branch
         ' clears IsClosing before returning.
         dRes = MessageBoxShow("Do you want to save changes?", "Save Changes?", Windows.Forms.MessageBoxButtons.YesNoCancel, Windows.Forms.MessageBoxIcon.Question)
         Select Case dRes
            Case Windows.Forms.DialogResult.Yes
               Dim cancel As Boolean
               RaiseEvent DoSaveRecord(cancel)
               IsClosing = False
               Return Not cancel
            Case Windows.Forms.DialogResult.No
               IsClosing = False
               Return True
            Case Windows.Forms.DialogResult.Cancel
               IsClosing = False
               Return False
         End Select
      Else
         Return True
      End If
   End Function

   Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
      Dim bCancel As Boolean
      RaiseEvent AddButtonClicked(bCancel)
   End Sub

   Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
      ' mSavingRecord stays True only while SaveButtonClicked handlers run.
      mSavingRecord = True
      Dim bCancel As Boolean
      RaiseEvent SaveButtonClicked(bCancel)
      mSavingRecord = False
   End Sub

   Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Dim bCancel As Boolean
      RaiseEvent CancelButtonClicked(bCancel)
      If Not bCancel Then
         Close()
      End If
   End Sub

   ''' <summary>
   ''' Keyed by field name so that validation errors can find their control; Collection keys ignore
   ''' case, and adding a duplicate key throws.
   ''' </summary>
   Protected mDataBoundControls As New Collection
   Protected rsLookupControls As New List(Of rsLookupControl)
   ''' <summary>
   ''' Set on the first scan, so lookup controls added to the form afterwards are not collected.
   ''' </summary>
   Protected rsLookupControlListInitialised As Boolean

   Protected Property DataBoundControls As Collection
      Get
         Return mDataBoundControls
      End Get
      Set(value As Collection)
         mDataBoundControls = value
      End Set
   End Property

   Public Overridable Sub AddDataBoundControl(ctrl As Control, fieldName As String)
      Me.DataBoundControls.Add(ctrl, fieldName)
   End Sub

   Public Overridable Sub RemoveDataBoundControl(fieldName As String)
      Try
         ' Collection.Remove throws for an unknown key; the error is swallowed, so removing an
         ' unregistered field does nothing.
         DataBoundControls.Remove(fieldName)
      Catch
      End Try
   End Sub

   Protected Overridable Function GetBoundControl(fieldName As String) As Control
      If DataBoundControls.Contains(fieldName) Then
         Return DirectCast(DataBoundControls(fieldName), Control)
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Runs the recursive scan once, on the first ErrorsClear, and caches the result in
   ''' rsLookupControls.
   ''' </summary>
   Protected Sub rsLookupControlListInit()
      If rsLookupControlListInitialised Then Exit Sub
      rsLookupControlListInitialised = True

      rsLookUpControlsAdd(Me.Controls)

   End Sub

   Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As Control.ControlCollection)
      For Each ctrl As Control In ctrls
         Dim sCtrlName As String = ctrl.GetType.Name
         ' Matched by exact type name, so a subclass is not collected, and a matching control's
         ' children are not scanned.
         If sCtrlName = "rsLookupControl" Then
            rsLookupControls.Add(DirectCast(ctrl, rsLookupControl))
         ElseIf ctrl.Controls.Count > 0 Then
            rsLookUpControlsAdd(ctrl.Controls)
         End If
      Next
   End Sub

   Public Overridable Sub ErrorsClear()
      ErrProvider1.Clear()
      rsLookupControlListInit()
      For Each rsLookupCtrl In rsLookupControls
         rsLookupCtrl.ClearError()
      Next
   End Sub

   ''' <summary>
   ''' Each item must be a Core.ValidateRecordResult or the cast in the loop throws. Returns every
   ''' message followed by a line break, e.g. errors "A" and "B" give "A" CrLf "B" CrLf; fields with
   ''' no bound control still add their message.
   ''' </summary>
   Public Overridable Function AddErrorsToUI(errors As List(Of Interfaces.IValidateRecordResult)) As String
      Dim sb As New StringBuilder
      If errors.Count > 0 Then
         For Each result As Core.ValidateRecordResult In errors
            AddErrorItemToUI(result.FieldName, result.ErrorMessage)
            sb.Append(result.ErrorMessage)
            sb.Append(ControlChars.NewLine)
         Next
      End If
      Return sb.ToString()
   End Function

   Public Overridable Sub AddErrorItemToUI(fieldName As String, errorMessage As String)
      Dim ctrl As Control = GetBoundControl(fieldName)
      If Not ctrl Is Nothing Then
         Dim sCtrlName As String = ctrl.GetType.Name
         ' Lookup controls show their own error; every other control gets the shared error
         ' provider icon.
         If sCtrlName = "rsLookupControl" Then
            DirectCast(ctrl, rsLookupControl).SetError(errorMessage)
         Else
            ErrProvider1.SetError(ctrl, errorMessage)
         End If
      End If
   End Sub

   ''' <summary>
   ''' Same text result as the other overload, but it picks custom error display by the
   ''' IRadUserControl interface instead of a type name.
   ''' </summary>
   Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of ValidateRecordResult)) As String
      Dim sb As New StringBuilder
      If validationResults.Count > 0 Then
         For Each result In validationResults
            Dim ctrl As Control = GetBoundControl(result.FieldName)
            If Not ctrl Is Nothing Then
               If TypeOf ctrl Is IRadUserControl Then
                  DirectCast(ctrl, IRadUserControl).SetError(result.ErrorMessage)
               Else
                  ErrProvider1.SetError(ctrl, result.ErrorMessage)
               End If
            End If
            sb.Append(result.ErrorMessage)
            sb.Append(ControlChars.NewLine)

         Next
      End If
      Return sb.ToString()
   End Function

   Private Sub BaseEditForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
      ' FormClosingCancel acts once: it cancels the next close and is reset, so the following
      ' close attempt goes through.
      If FormClosingCancel Then
         FormClosingCancel = False
         e.Cancel = True
      End If
   End Sub

   Public Event AddButtonClicked(ByRef cancel As Boolean)
   Dim mSavingRecord As Boolean
   Public Event DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean)
   Private mDefaultValues As List(Of DefaultValue)


   ''' <summary>
   ''' The list grid the form was opened from.
   ''' </summary>
   <System.ComponentModel.Browsable(False)>
   Public Property SourceGridView As DevExpress.XtraGrid.Views.Grid.GridView

   Public Property DefaultValues As List(Of DefaultValue)
      Get
         Return mDefaultValues
      End Get
      Set(value As List(Of DefaultValue))
         mDefaultValues = value
      End Set
   End Property

   ''' <summary>
   ''' Each entry names a public property of obj; GetProperty matches names case-sensitively. An
   ''' unknown name throws SystemException, and a value of the wrong type makes SetValue throw.
   ''' Entries are applied in list order, so a later entry for the same property wins.
   ''' </summary>
   Public Overridable Sub ApplyDefaultValues(obj As Object)
      Dim oType As Type = obj.GetType

      If Not DefaultValues Is Nothing Then
         For Each dv In DefaultValues
            Dim pi As Reflection.PropertyInfo = oType.GetProperty(dv.PropertyName)
            If pi Is Nothing Then Throw New SystemException("Default Value Property not found: " & oType.Name & "." & dv.PropertyName)
            pi.SetValue(obj, dv.Value, Nothing)
         Next
      End If
   End Sub

   Private Sub BaseEditForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
   End Sub

   Private Sub BaseEditForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
      With e
         ' Modifiers must equal Alt exactly, so Ctrl+Alt+N or Alt+Shift+N do not match.
         If .KeyCode = Keys.N AndAlso .Modifiers = Keys.Alt AndAlso Not _readOnly Then
            .Handled = True
            Dim bCancel As Boolean
            RaiseEvent AddButtonClicked(bCancel)
         ' The key is marked handled before the read-only and security checks, so a blocked Alt+S
         ' still does not reach the focused control.
         ElseIf .KeyCode = Keys.S AndAlso .Modifiers = Keys.Alt Then
            .Handled = True
            If _readOnly Then Exit Sub
            If SaveBlockedBySecurity() Then Exit Sub
            mSavingRecord = True
            Dim bCancel As Boolean
            RaiseEvent SaveButtonClicked(bCancel)
            mSavingRecord = False
         ' Closes directly without raising CancelButtonClicked, so those handlers cannot veto an
         ' Alt+C close.
         ElseIf .KeyCode = Keys.C AndAlso .Modifiers = Keys.Alt AndAlso Not IsDisposed Then
            .Handled = True
            Me.Close()
         End If
      End With
   End Sub

   Private Sub BaseEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' The form and its tab control take the current skin colour, so the base panel blends in
      ' with the skin.
      Dim val As Color = UIHelper.GetCurrentSkinColor

      Me.BackColor = val
      Me.XtraTabCtrlBase.BackColor = val
   End Sub

End Class
End Namespace
