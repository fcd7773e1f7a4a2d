Imports System.ComponentModel
Imports Dapper
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Extensions
Imports Torvovia.Core
Imports Torvovia.ExtensionMethods
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.WinUI.UserControls
Imports Torvovia.WinUI.UserControls.EditControls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.UI
Imports System.Windows.Forms
Imports DevExpress.Utils.ToolTip
Imports DevExpress.XtraEditors.Controls
Imports System.Text

Namespace BaseForms
Public Partial Class BaseLayoutEditForm : Inherits BaseForm


  Private mIsLoading As Boolean
  Private mIsClosing As Boolean 'flag to show form is in the process of closing
  Protected mDataObject As Interfaces.IDataObject
  Private _Id As Object

  Public Overridable Property Id As Object
    Get
      Return _Id
    End Get
    Set(value As Object)
      _Id = value
    End Set
  End Property

#Region "events"


  ''' <summary>
  ''' Event to indicate that the parent form should add a new record 
  ''' </summary>
  ''' <param name="cancel"></param>
  Public Event AddButtonClicked(ByRef cancel As Boolean)
  Private Sub NewButton_Click(sender As Object, e As EventArgs) Handles btnNew.Click
    Dim Cancel As Boolean
    ' The cancel value set by handlers is not read.
    RaiseEvent AddButtonClicked(Cancel)
  End Sub

  ''' <summary>
  ''' Event to indicate that the parent form should save a record <br/>
  ''' Basic implementation of inherited forms just call SaveRecord() returning True/False
  ''' depending on the value passed back through the cancel parameter - i.e. true/false<br/>
  ''' This allows you to call the form's save logic directly from a superclass, without adding other logic within the event handler.
  ''' </summary>
  ''' <param name="cancel">Pass back true if the requested action should be cancelled entirely</param>
  Public Event SaveButtonClicked(ByRef cancel As Boolean)
  Private mSavingRecord As Boolean
  Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    ' True only while SaveButtonClicked handlers run. The cancel value they return is not used.
    mSavingRecord = True
    Dim cancel As Boolean
    RaiseEvent SaveButtonClicked(cancel)
    mSavingRecord = False
  End Sub

  ''' <summary>
  ''' Event to indicate that the parent form should cancel/close edit form so a record
  ''' can be edited/viewed again.
  ''' </summary>
  ''' <param name="cancel">Pass true if the requested action should be cancelled entirely</param>
  Public Event CancelButtonClicked(ByRef cancel As Boolean)
  Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Dim cancel As Boolean
    RaiseEvent CancelButtonClicked(cancel)
    ' The form closes only when no handler sets cancel.
    If Not cancel Then Me.Close()
  End Sub


#End Region

#Region "Dirty Page Management"
#Region "parent form editing"
#Region "Variables"
  'These variables allow state management of a parenting entity - i.e. contained on main tab of parent edit form
  Private mSourceGridView As GridView
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property SourceGridView As GridView
    Get
      Return mSourceGridView
    End Get
    Set(value As GridView)
      mSourceGridView = value
    End Set
  End Property
  Public Property SavingParentRecord As Boolean
  <Browsable(False)>
  Public Property ObjectChangedEventProcessing As Boolean
#End Region
#End Region

#Region "child form editing"
  Private mShowBaseTabControl As Boolean = True
  <DefaultValue(True)>
  Public Property ShowBaseTabControl As Boolean
    Get
      Return mShowBaseTabControl
    End Get
    Set(value As Boolean)
      mShowBaseTabControl = value
      With Me.XtraTabCtrlBase
        .Visible = value
        ' The buttons panel is brought to front first and the tab control last. The front-most
        ' control docks last, so the buttons sit at the very bottom edge with the tab control
        ' directly above.
        If value = True Then
          With Me.PanelControlButtons
            If Me.ShowButtonsPanel Then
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
#End Region

#End Region

#Region "State Management"

  ''' <summary>
  ''' Form is in a closing state - used for form level event handlers and methods
  ''' that may cause cascade set/dirty actions due to UI control updates during close process.<br/>
  ''' Can be overriden in classes descending from this if extra processing required within close
  ''' </summary>
  ''' <returns></returns>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Overridable Property IsClosing As Boolean
    Set(value As Boolean)
      mIsClosing = value
    End Set
    Get
      Return mIsClosing
    End Get
  End Property

  ''' <summary>
  ''' Form is etiher in a loading state or not - used to prevent cascade set/dirty actions due
  ''' to UI control updates during load process
  ''' </summary>
  ''' <returns></returns>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Overridable Property IsLoading As Boolean
    Set(value As Boolean)
      mIsLoading = value
    End Set
    Get
      Return mIsLoading
    End Get
  End Property

  ''' <summary> 
  ''' State of edit form 
  ''' NoRecord - user control showing list of entites only - i.e. the detail list controls on a iParentChildEditForm
  ''' NewRecord - empty edit form allowing entry of entity detail to create a new entity
  ''' ExistingRecord - edit form allowing amendment of an existing entity
  ''' </summary>
  Public Enum BaseEditRecordStateIndex
    NoRecord
    NewRecord
    ExistingRecord
  End Enum
  Private mBaseEditRecordState As BaseEditRecordStateIndex = BaseEditRecordStateIndex.NoRecord

  <Browsable(False)>
  Public Property BaseEditRecordState As BaseEditRecordStateIndex
    Set(value As BaseEditRecordStateIndex)
      mBaseEditRecordState = value
    End Set
    Get
      Return mBaseEditRecordState
    End Get
  End Property


#Region "Dirty Page Management"
  Private mbIsDirty As Boolean
  Public Property IsDirty As Boolean
    Get
      ' In NoRecord state this reports False whatever the stored flag holds. CanIMoveOn reads the
      ' field directly, but only after it has returned for NoRecord.
      If Me.BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Then
        Return False ' Not editing record - must be new but no info entered
      Else
        Return mbIsDirty
      End If
    End Get
    Set(value As Boolean)
      mbIsDirty = value
    End Set
  End Property

  ''' <summary>
  ''' Raises no DirtyFlagChanged, so listeners are not told that the form is clean again.
  ''' </summary>
  Public Overridable Sub DirtyReset()
    mbIsDirty = False
    'reset Save button to disabled
    Me.SaveButton.Enabled = False
  End Sub

  Public Event DirtyFlagChanged()
  Public Overridable Sub DirtyChanged()
    ' Acts only on the clean-to-dirty transition, so DirtyFlagChanged fires once per edit session.
    ' Calls made while loading are ignored.
    If Not IsLoading AndAlso Not mbIsDirty Then
      'enable Save button
      mbIsDirty = True
      Me.SaveButton.Enabled = True
      RaiseEvent DirtyFlagChanged()
    End If
  End Sub
#End Region

#End Region

  Public Event DoSaveRecord(ByRef cancel As Boolean)

  Private _readOnly As Boolean

  ''' <summary>
  ''' Setting False only shows the buttons again. Editors already made read-only stay read-only, and
  ''' the Cancel button keeps its "Close" caption.
  ''' </summary>
  Public WriteOnly Property [ReadOnly]() As Boolean
    Set(ByVal value As Boolean)
      _readOnly = value
      Dim editable As Boolean = Not value
      Me.SaveButton.Visible = editable
      Me.NewButton.Visible = editable
      If value Then
        Me.btnCancel.Text = "Close"
        SetAllControlsToReadOnly(Me.Controls)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Descends into every child control that has children of its own, such as user controls,
  ''' panels and tab pages.
  ''' </summary>
  Private Sub SetAllControlsToReadOnly(ctrlCollection As Control.ControlCollection)
    For Each ctrl As Control In ctrlCollection
      If TypeOf ctrl Is BaseEdit Then
        DirectCast(ctrl, BaseEdit).Properties.ReadOnly = True
      ElseIf ctrl.HasChildren Then
        SetAllControlsToReadOnly(ctrl.Controls)
      End If
    Next
  End Sub

#Region "methods"
  ''' <summary>
  ''' Derived forms must override this, because the base version always throws.
  ''' </summary>
  Public Overridable Function IsNew() As Boolean
    Throw New NotImplementedException("Must override IsNew()")
  End Function

  Public Overridable Function CanIMoveOn() As Boolean
    ' While a save prompt is open IsClosing is True, so a nested call made by a handler during the
    ' dialog returns False instead of opening a second prompt.
    If IsClosing Then Return False

    ' No prompt is shown when there is no record or the form is read-only, even if edits were
    ' flagged.
    If Me.BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Or _readOnly Then Return True

    If mbIsDirty Then
      ' Set before the dialog so that handlers fired by focus or value changes while the message
      ' box is up see the closing state. Each answer below resets it.
      IsClosing = True
      Dim result As DialogResult = MessageBoxShow("Do you want to save changes?", "Save Changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
      Select Case result
        Case DialogResult.Yes
          Dim cancel As Boolean
          RaiseEvent DoSaveRecord(cancel)
          IsClosing = False
          ' A DoSaveRecord handler vetoes moving on by setting cancel to True. With no handler
          ' attached, cancel stays False and the caller may move on.
          Return Not cancel
        Case DialogResult.No
          IsClosing = False
          Return True
        Case DialogResult.Cancel
          IsClosing = False
          Return False
      End Select
    End If

    Return True

  End Function

  Public Overridable Function SaveRecord() As Boolean
    Throw New NotImplementedException("Must override SaveRecord()")
  End Function

#End Region

#Region "properties"
  Private mShowButtonsPanel As Boolean = True
  <DefaultValue(True)>
  Public Property ShowButtonsPanel() As Boolean
    Set(ByVal value As Boolean)
      mShowButtonsPanel = value
      PanelControlButtons.Visible = value
    End Set
    Get
      Return mShowButtonsPanel
    End Get
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property SaveButton() As SimpleButton
    Get
      Return btnSave
    End Get
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property CancelCloseButton() As SimpleButton
    Get
      Return btnCancel
    End Get
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public ReadOnly Property NewButton() As SimpleButton
    Get
      Return btnNew
    End Get
  End Property

  Private mSaveClosesForm As Boolean = True
  Public Property SaveClosesForm() As Boolean
    Get
      Return mSaveClosesForm
    End Get
    Set(ByVal value As Boolean)
      mSaveClosesForm = value
      If value = True Then
        ' In the shown code only the button caption depends on this flag.
        Me.btnCancel.Text = "Cancel"
      Else
        Me.btnCancel.Text = "Close"
      End If
    End Set
  End Property

  Protected mDataBoundControls As New Collection
  Protected Property DataBoundControls As Collection
    Get
      Return Me.mDataBoundControls
    End Get
    Set(ByVal value As Collection)
      Me.mDataBoundControls = value
    End Set
  End Property

  Public Overridable Sub AddDataBoundControl(ByVal ctrl As Control, ByVal fieldName As String)
    ' The field name is the Collection key. VB Collection keys compare case-insensitively, and
    ' adding a key that already exists throws.
    Me.DataBoundControls.Add(ctrl, fieldName)
  End Sub

  Public Overridable Sub RemoveDataBoundControl(ByVal fieldName As String)
    Try
      ' Removing a field that was never bound throws inside Remove, and that is swallowed here, so
      ' the call does nothing.
      Me.DataBoundControls.Remove(fieldName)
    Catch
      'Do Nothing
    End Try
  End Sub

  Protected Overridable Function GetBoundControl(ByVal fieldName As String) As Control
    If Me.DataBoundControls.Contains(fieldName) Then
      Return DirectCast(Me.DataBoundControls(fieldName), Control)
    Else
      Return Nothing
    End If
  End Function
#End Region

  Protected rsLookupControls As New List(Of rsLookupControl)
  Protected rsLookupControlListInitialised As Boolean

  ''' <summary>
  ''' The list is built on first use only. Controls added to the form afterwards are not picked up.
  ''' </summary>
  Protected Sub rsLookupControlListInit()
    If Not Me.rsLookupControlListInitialised Then
      Me.rsLookupControlListInitialised = True
      Me.rsLookUpControlsAdd(Me.Controls)
    End If
  End Sub

  ''' <summary>
  ''' Matches on the exact runtime type name, so types derived from rsLookupControl are not
  ''' collected. The children of a matched control are not searched.
  ''' </summary>
  Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As Control.ControlCollection)
    For Each ctrl As Control In ctrls
      Dim ctrlType As String = ctrl.GetType().Name
      Select Case ctrlType
        Case "rsLookupControl"
          Me.rsLookupControls.Add(ctrl)
          Exit Select
        Case Else
          If ctrl.Controls.Count > 0 Then
            rsLookUpControlsAdd(ctrl.Controls)
          End If
      End Select
    Next
  End Sub

  Public Overridable Sub ErrorsClear()
    ErrProvider1.Clear()

    ' Fix for control reading previous data entry values
    rsLookupControlListInit()
    For Each rsLookup In rsLookupControls
      rsLookup.ClearError()
    Next
  End Sub

  ''' <summary>
  ''' Each item must be a ValidateRecordResult, because the loop variable casts it. Errors whose
  ''' field has no bound control still appear in the returned text. For example, messages "A" and
  ''' "B" return "A" &amp; vbNewLine &amp; "B" &amp; vbNewLine.
  ''' </summary>
  Public Overridable Function AddErrorsToUI(ByVal errors As List(Of IValidateRecordResult)) As String
    Dim sb As New StringBuilder
    If errors.Count > 0 Then
      For Each result As ValidateRecordResult In errors
        AddErrorItemToUI(result.FieldName, result.ErrorMessage)
        sb.Append(result.ErrorMessage)
        sb.Append(vbNewLine)
      Next
    End If

    ' sb.ToString will be empty if no error messages.
    Return sb.ToString
  End Function

  Public Overridable Sub AddErrorItemToUI(ByVal fieldName As String, ByVal errorMessage As String)
    Dim boundCtrl = GetBoundControl(fieldName)
    If Not boundCtrl Is Nothing Then
      Dim ctrlType As String = boundCtrl.GetType().Name
      Select Case ctrlType
        Case "rsLookupControl"
          DirectCast(boundCtrl, rsLookupControl).SetError(errorMessage)
        Case Else
          ErrProvider1.SetError(boundCtrl, errorMessage)
      End Select
    End If
  End Sub

  Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of ValidateRecordResult)) As String
    Dim sb As New StringBuilder
    If validationResults.Count > 0 Then
      For Each result As ValidateRecordResult In validationResults
        Dim boundCtrl = GetBoundControl(result.FieldName)
        If Not boundCtrl Is Nothing Then
          ' This overload picks the error display by the IRadUserControl interface, while
          ' AddErrorItemToUI picks it by the type name rsLookupControl.
          If TypeOf boundCtrl Is IRadUserControl Then
            DirectCast(boundCtrl, IRadUserControl).SetError(result.ErrorMessage)
          Else
            ErrProvider1.SetError(boundCtrl, result.ErrorMessage)
          End If
        End If
        sb.Append(result.ErrorMessage)
        sb.Append(vbNewLine)
      Next
    End If

    ' sb.ToString will be empty if no error messages.
    Return sb.ToString
  End Function

  Private Sub BaseEditForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    ' The flag is cleared when it cancels a close, so it vetoes one close attempt only.
    If FormClosingCancel Then
      FormClosingCancel = False
      e.Cancel = True
    End If
  End Sub

  Private Sub BaseEditForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
    Dim Cancel As Boolean
    ' Modifiers must equal Alt exactly, so Ctrl+Alt+N does not trigger this.
    If e.KeyCode = Keys.N AndAlso e.Modifiers = Keys.Alt AndAlso Not _readOnly Then
      'Add Keyboard shortcut
      e.Handled = True
      RaiseEvent AddButtonClicked(Cancel)
    ElseIf e.KeyCode = Keys.S AndAlso e.Modifiers = Keys.Alt AndAlso Not _readOnly Then
      'Save Keyboard shortcut
      e.Handled = True
      mSavingRecord = True
      RaiseEvent SaveButtonClicked(Cancel)
      mSavingRecord = False
    ElseIf e.KeyCode = Keys.C AndAlso e.Modifiers = Keys.Alt AndAlso Not Me.IsDisposed Then
      e.Handled = True
      Me.Close()

    End If
  End Sub
End Class
End Namespace
