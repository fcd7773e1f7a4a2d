' Serves as a base data-entry form, giving a record editor its New, Save and Cancel buttons,
' dirty-state tracking, read-only mode, record navigation tied to a source grid, and display of
' validation errors next to bound controls. Buttons and the Alt+N, Alt+S and Alt+C keys raise
' events such as AddButtonClicked and SaveButtonClicked rather than saving or opening records
' here, so derived forms or owners handle those events and must override IsNew and SaveRecord.
' Edits call DirtyChanged, which marks the form dirty and enables Save. Leaving a record goes
' through CanIMoveOn or a focused-row change on SourceGridView, and each raises DoSaveRecord
' before moving on, then DoOpenRecord for the new row. The flags IsLoading, mSavingRecord,
' IsClosing and BaseEditRecordState are shared across these paths and control when each step is
' skipped.
Imports DevExpress.XtraGrid
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports Torvovia.WinUI.UI_Controls
Imports DevExpress.XtraTab
Imports DevExpress.LookAndFeel
Imports System.Reflection
Imports DevExpress.Utils

Namespace BaseForms
Public Class BaseEditForm
    Inherits BaseForm
    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Properties"

    ''' <summary>
    ''' While True, DirtyChanged returns at once, so values written into controls during a load do
    ''' not mark the form dirty.
    ''' </summary>
    Private mIsLoading As Boolean
    ''' <summary>
    ''' Set by CanIMoveOn while its save prompt is open. While it is True, a second call returns
    ''' False instead of prompting again.
    ''' </summary>
    Private mIsClosing As Boolean
    'this is the object that will be detailed on the edit form
    Protected mDataObject As Interfaces.IDataObject
    ''' <summary>
    ''' Compared with the first grid column of the focused row to decide whether navigation has
    ''' reached a different record.
    ''' </summary>
    Private _Id As Object

    ''' <summary>
    ''' The base version throws. DirtyReset calls it whenever ShowRecordNavigation is True, so a
    ''' derived form must override it before then.
    ''' </summary>
    Public Overridable Function IsNew() As Boolean
        Throw New NotImplementedException("Must override IsNew()")
    End Function

    ''' <summary>
    ''' The base version throws, so a derived form must supply the real save.
    ''' </summary>
    Public Overridable Function SaveRecord() As Boolean

        Throw New NotImplementedException("Must override SaveRecord()")

    End Function

    Public Overridable Property Id() As Object
        Get
            Return _Id
        End Get
        Set(ByVal value As Object)
            _Id = value

        End Set
    End Property

    ''' <summary>
    ''' The form takes no further action after raising the event, whatever a handler sets cancel to.
    ''' </summary>
    Private Sub NewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Dim cancel As Boolean
        RaiseEvent AddButtonClicked(cancel)
    End Sub

    ''' <summary>
    ''' True only while SaveButtonClicked handlers run, from the Save button or Alt+S. Any
    ''' FocusedRowChanged raised on the source grid during that time is ignored, so a save cannot
    ''' trigger another save or a record switch.
    ''' </summary>
    Private mSavingRecord As Boolean
    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click


        mSavingRecord = True
        Dim blCancel As Boolean
        RaiseEvent SaveButtonClicked(blCancel)
        mSavingRecord = False
    End Sub

    ''' <summary>
    ''' The form closes unless a handler sets cancel to True.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Dim blCancel As Boolean
        RaiseEvent CancelButtonClicked(blCancel)
        If blCancel = False Then
            Me.Close()
        End If
    End Sub

    Private _SavingParentRecord As Boolean
    Public Property SavingParentRecord() As Boolean
        Get
            Return _SavingParentRecord
        End Get
        Set(ByVal value As Boolean)
            _SavingParentRecord = value
        End Set
    End Property

    Private _ObjectChangedEventProcessing As Boolean
    <System.ComponentModel.Browsable(False)>
    Public Property ObjectChangedEventProcessing() As Boolean
        Get
            Return _ObjectChangedEventProcessing
        End Get
        Set(ByVal value As Boolean)
            _ObjectChangedEventProcessing = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Overridable Property DataObject As Interfaces.IDataObject
        Get
            Return mDataObject
        End Get
        Set(ByVal value As Interfaces.IDataObject)
            mDataObject = value

        End Set
    End Property

    Private mShowBaseTabControl As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property ShowBaseTabControl As Boolean
        Get
            Return mShowBaseTabControl
        End Get
        Set(value As Boolean)
            mShowBaseTabControl = value
            ' Setting False only hides the tab control. Setting True brings the button panel to
            ' the front first and the tab control last, so in WinForms dock order the panel takes
            ' the bottom edge and the tab control docks just above it.
            With XtraTabCtrlBase
                .Visible = value
                If value = True Then
                    With PanelControlButtons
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

    <System.ComponentModel.Browsable(False)> _
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Overridable Property IsClosing() As Boolean
        Get
            Return mIsClosing
        End Get
        Set(ByVal value As Boolean)
            mIsClosing = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property IsLoading() As Boolean
        Get
            Return mIsLoading
        End Get
        Set(ByVal value As Boolean)
            mIsLoading = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as NoRecord, so IsDirty reads False and CanIMoveOn returns True until a derived form
    ''' sets NewRecord or ExistingRecord.
    ''' </summary>
    Private mBaseEditRecordState As BaseEditRecordStateIndex = BaseEditRecordStateIndex.NoRecord

    <System.ComponentModel.Browsable(False)>
    Public Property BaseEditRecordState() As BaseEditRecordStateIndex
        Get
            Return mBaseEditRecordState
        End Get
        Set(ByVal value As BaseEditRecordStateIndex)
            mBaseEditRecordState = value

        End Set
    End Property


    Public Enum BaseEditRecordStateIndex
        NoRecord
        NewRecord
        ExistingRecord
    End Enum

    ''' <summary>
    ''' This raw flag is read directly by DirtyChanged and CanIMoveOn. Only the IsDirty getter hides
    ''' it while the state is NoRecord.
    ''' </summary>
    Private mbIsDirty As Boolean
    Public Property IsDirty() As Boolean
        Get
            If BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Then
                Return False
            End If
            Return mbIsDirty

        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = value

        End Set
    End Property

    ''' <summary>
    ''' Call after a load or save. It disables Save until the next edit, and when navigation is
    ''' shown it keeps the navigator visible only when IsNew returns False.
    ''' </summary>
    Public Overridable Sub DirtyReset()

        IsDirty = False
        SaveButton.Enabled = False
        If Me.ShowRecordNavigation = True Then
            'hide control navigator if this is a new record
            ControlNavigator1.Visible = Not IsNew()

        End If


    End Sub

    Public Event DirtyFlagChanged()

    ''' <summary>
    ''' Only the first edit after a reset does anything. For example, after DirtyReset two edits in
    ''' a row give one DirtyFlagChanged event: the second call finds mbIsDirty already True and
    ''' returns.
    ''' </summary>
    Public Overridable Sub DirtyChanged()

        If Me.IsLoading Then Return
        If mbIsDirty = True Then Return
        IsDirty = True
        SaveButton.Enabled = True
        RaiseEvent DirtyFlagChanged()
    End Sub

    ''' <summary>
    ''' Raised by CanIMoveOn, by a focused-row change and by navigator clicks. A handler sets cancel
    ''' to True to tell the caller the save did not happen, and the caller then stays on the current
    ''' record.
    ''' </summary>
    Public Event DoSaveRecord(ByRef cancel As Boolean)
    Public Event SaveButtonClicked(ByRef cancel As Boolean)
    Public Event CancelButtonClicked(ByRef cancel As Boolean)
    Private _readOnly As Boolean
    ''' <summary>
    ''' Setting True also makes CanIMoveOn return True without a prompt and blocks Alt+N and Alt+S.
    ''' Setting False afterwards shows the buttons again, but the editors stay read-only and Cancel
    ''' keeps the text "Close".
    ''' </summary>
    Public WriteOnly Property [ReadOnly]() As Boolean
        Set(ByVal value As Boolean)
            _readOnly = value
            SaveButton.Visible = Not value
            NewButton.Visible = Not value

            If value = True Then
                btnCancel.Text = "Close"
                SetAllControlsToReadOnly(Me.Controls)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recurses into every control that has child controls. BaseEdit editors become read-only and all
    ''' other controls are left unchanged.
    ''' </summary>
    Private Sub SetAllControlsToReadOnly(ByVal ctrlCollection As Control.ControlCollection)

        Dim ctrl As Control
        For Each ctrl In ctrlCollection
            ' A BaseEdit is matched before the HasChildren test, so child controls inside a
            ' BaseEdit are never visited.
            If TypeOf ctrl Is BaseEdit Then
                CType(ctrl, BaseEdit).Properties.ReadOnly = True
            ElseIf ctrl.HasChildren Then
                SetAllControlsToReadOnly(ctrl.Controls)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Returns True when the current record may be left. It is always True with no record, on a
    ''' read-only form, or when nothing is dirty. If the form is dirty, the user is asked to save,
    ''' unless the security rule below allows leaving silently.
    ''' </summary>
    Public Overridable Function CanIMoveOn() As Boolean
        If IsClosing Then
            Return False
        End If
        If BaseEditRecordState = BaseEditRecordStateIndex.NoRecord Or _readOnly = True Then
            Return True
        End If

        If mbIsDirty Then

            IsClosing = True
            ' With save security enforced for a non-admin user, a hidden or disabled Save button
            ' means the user cannot save, so unsaved changes are dropped and moving on is allowed
            ' without a prompt.
            If CoreRegistry.AppReg.EnforceSecurityOnSavingEditForms = True AndAlso Not mSysArgs.IsAdminUser Then
                If btnSave.Visible = False OrElse btnSave.Enabled = False Then
                    IsClosing = False
                    Return True
                End If
            End If

            ' Yes raises DoSaveRecord and allows the move unless a handler cancels. No drops the
            ' changes and allows it. Cancel keeps the user on the record. Each branch clears
            ' IsClosing before returning.
            Dim result As DialogResult = MessageBoxShow("Do you want to save changes?", "Save Changes?", System.Windows.Forms.MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Select Case result
                Case Windows.Forms.DialogResult.Yes
                    Dim blCancel As Boolean
                    RaiseEvent DoSaveRecord(blCancel)
                    IsClosing = False
                    Return Not blCancel

                Case Windows.Forms.DialogResult.No
                    IsClosing = False
                    Return True
                Case Windows.Forms.DialogResult.Cancel
                    IsClosing = False
                    Return False
            End Select
            ' Reached only for a dialog result other than the three handled above, and it then
            ' refuses the move.
            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' While False, focused-row changes on the source grid neither save nor open records.
    ''' </summary>
    Private mShowRecordNavigation As Boolean = False
    Public Property ShowRecordNavigation() As Boolean
        Get
            Return mShowRecordNavigation
        End Get
        Set(ByVal value As Boolean)
            mShowRecordNavigation = value
            ControlNavigator1.Visible = value
        End Set
    End Property


    ''' <summary>
    ''' Center shows the "Record n of m" text that ControlNavigator1Refresh writes, and None hides
    ''' it.
    ''' </summary>
    Public mShowRecordCountInNavigator As Boolean = True
    Public Property ShowRecordCountInNavigator() As Boolean
        Get
            Return mShowRecordCountInNavigator
        End Get
        Set(ByVal value As Boolean)
            mShowRecordCountInNavigator = value
            If value = True Then
                ControlNavigator1.TextLocation = DevExpress.XtraEditors.NavigatorButtonsTextLocation.Center
            Else
                ControlNavigator1.TextLocation = DevExpress.XtraEditors.NavigatorButtonsTextLocation.None
            End If
        End Set
    End Property

    Private mShowButtonsPanel As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property ShowButtonsPanel() As Boolean
        Get
            Return mShowButtonsPanel
        End Get
        Set(ByVal value As Boolean)
            mShowButtonsPanel = value
            PanelControlButtons.Visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SaveButton() As SimpleButton
        Get
            Return btnSave
        End Get

    End Property

    <System.ComponentModel.Browsable(False)> _
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CancelCloseButton() As SimpleButton
        Get
            Return btnCancel
        End Get

    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property [NewButton]() As SimpleButton
        Get
            Return btnNew
        End Get

    End Property

    ''' <summary>
    ''' Only the Cancel button caption changes here. Nothing in this form closes it after a save.
    ''' </summary>
    Private mSaveClosesForm As Boolean = True
    Public Property SaveClosesForm As Boolean
        Get
            Return mSaveClosesForm
        End Get
        Set(value As Boolean)
            mSaveClosesForm = value
            If value = True Then
                btnCancel.Text = "Cancel"
            Else
                btnCancel.Text = "Close"
            End If

        End Set
    End Property

    ''' <summary>
    ''' A VB Collection keyed by field name, whose keys compare without regard to case. The error
    ''' display methods find the control for a validation result's FieldName here.
    ''' </summary>
    Protected mDataBoundControls As New Collection
    Protected Property DataBoundControls() As Collection
        Get
            Return mDataBoundControls
        End Get
        Set(ByVal value As Collection)
            mDataBoundControls = value
        End Set
    End Property

    ''' <summary>
    ''' Adding a field name that is already present throws, because Collection keys must be unique.
    ''' </summary>
    Public Overridable Sub AddDataBoundControl(ByVal ctrl As Control, ByVal fieldName As String)
        DataBoundControls.Add(ctrl, fieldName)
    End Sub

    ''' <summary>
    ''' Removing an unknown field name raises an error that is swallowed here, so the call does
    ''' nothing.
    ''' </summary>
    Public Overridable Sub RemoveDataBoundControl(ByVal fieldName As String)
        Try
            DataBoundControls.Remove(fieldName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for a field with no registered control. The error methods then skip marking
    ''' the UI but still include the message in their returned text.
    ''' </summary>
    Protected Overridable Function GetBoundControl(ByVal fieldName As String) As Control

        Dim ctrl As Control
        If DataBoundControls.Contains(fieldName) Then
            ctrl = CType(DataBoundControls(fieldName), Control)
        Else
            ctrl = Nothing
        End If

        Return ctrl

    End Function

    ''' <summary>
    ''' The lookup list is built once, on first use, from the controls present at that moment.
    ''' Lookup controls added later are not found.
    ''' </summary>
    Protected rsLookupControlListInitialised As Boolean
    Protected  rsLookupControls As New List(Of rsLookupControl)
    Protected Sub rsLookupControlListInit()
        If rsLookupControlListInitialised = True Then
            Exit Sub
        End If
        rsLookupControlListInitialised = True
        rsLookUpControlsAdd(Me.Controls)

    End Sub

    ''' <summary>
    ''' Matches by exact runtime type name, so a class derived from rsLookupControl is not
    ''' collected. It is searched for children like any other container.
    ''' </summary>
    Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As Control.ControlCollection)

        Dim ctrl As Control
        Dim ctrlType As String
        For Each ctrl In ctrls
            ctrlType = ctrl.GetType.Name
            If ctrlType = "rsLookupControl" Then

                rsLookupControls.Add(CType(ctrl, rsLookupControl))

            Else
                If ctrl.Controls.Count > 0 Then
                    rsLookUpControlsAdd(ctrl.Controls)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears every error on the error provider, then the lookup controls' own error displays,
    ''' building the lookup list first if needed.
    ''' </summary>
    Public Overridable Sub ErrorsClear()

        Me.ErrProvider1.Clear()
        'clear rs lookup controls
        rsLookupControlListInit()
        Dim rsLookupCtrl As rsLookupControl

        For Each rsLookupCtrl In rsLookupControls
            rsLookupCtrl.ClearError()

        Next

    End Sub


    ''' <summary>
    ''' Each element is cast to ValidateRecordResult in the loop, so every item must be of that
    ''' class. The result ends each message with a line break, so errors "A" and "B" give "A" CrLf
    ''' "B" CrLf, and an empty list gives an empty string.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal errors As List(Of IValidateRecordResult)) As String

        Dim sb As New Text.StringBuilder
        If errors.Count > 0 Then
            For Each result As ValidateRecordResult In errors
                AddErrorItemToUI(result.FieldName, result.ErrorMessage)
                sb.Append(result.ErrorMessage)
                sb.Append(vbNewLine)

            Next

        End If

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' An rsLookupControl, matched by exact type name, shows the error itself. Any other bound
    ''' control gets the error-provider icon.
    ''' </summary>
    Public Overridable Sub AddErrorItemToUI(ByVal fieldName As String, ByVal errorMessage As String)
        Dim ctrl As Control = GetBoundControl(fieldName)
        If ctrl IsNot Nothing Then

            Dim ctrlType As String = ctrl.GetType.Name
            If ctrlType = "rsLookupControl" Then
                CType(ctrl, rsLookupControl).SetError(errorMessage)

            Else
                Me.ErrProvider1.SetError(ctrl, errorMessage)

            End If
        End If

    End Sub


    ''' <summary>
    ''' This overload is chosen for a List(Of ValidateRecordResult), because List is not covariant
    ''' with the interface-typed overload. It routes by the IRadUserControl interface rather than by
    ''' the rsLookupControl type name, and builds the same text.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of ValidateRecordResult)) As String

        Dim sb As New Text.StringBuilder
        Dim ctrl As Control

        If validationResults.Count > 0 Then

            For Each validationResult As ValidateRecordResult In validationResults

                ctrl = GetBoundControl(validationResult.FieldName)
                If ctrl IsNot Nothing Then
                    If TypeOf ctrl Is IRadUserControl Then
                        CType(ctrl, IRadUserControl).SetError(validationResult.ErrorMessage)
                    Else
                        Me.ErrProvider1.SetError(ctrl, validationResult.ErrorMessage)
                    End If
                End If
                sb.Append(validationResult.ErrorMessage)
                sb.Append(vbNewLine)

            Next

        End If

        Return sb.ToString()


    End Function

    Private mSourceGridView As DevExpress.XtraGrid.Views.Grid.GridView
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SourceGridView() As DevExpress.XtraGrid.Views.Grid.GridView
        Get
            Return mSourceGridView
        End Get
        Set(ByVal value As DevExpress.XtraGrid.Views.Grid.GridView)
            If mSourceGridView IsNot Nothing Then
                RemoveHandler mSourceGridView.FocusedRowChanged, AddressOf SourceGridView_FocusedRowChanged
            End If
            mSourceGridView = value
            ' A Nothing value throws here. Each assignment detaches the handler from the previous
            ' grid before attaching it to the new one.
            ControlNavigator1.NavigatableControl = value.GridControl
            AddHandler mSourceGridView.FocusedRowChanged, AddressOf SourceGridView_FocusedRowChanged

        End Set
    End Property

    ''' <summary>
    ''' Treats the first grid column as the record id. Nothing is done when the row has no value, or
    ''' when Id is Nothing or equals the Integer 0. Equals is type-sensitive, so the column value
    ''' and Id must share a type to count as the same record.
    ''' </summary>
    Private Sub SourceGridView_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)

        If mSourceGridView Is Nothing Or mSavingRecord Or Me.ShowRecordNavigation = False Then
            Exit Sub
        End If

        Dim val As Object
        Dim id As Object
        Dim rowHandle As Integer
        With mSourceGridView
            Try
                rowHandle = e.FocusedRowHandle
                val = .GetRowCellValue(e.FocusedRowHandle, .Columns(0))
            Catch
                val = Nothing

            End Try
        End With
        id = Me.Id
        If val IsNot Nothing AndAlso id IsNot Nothing AndAlso Not id.Equals(0) Then
            If val.Equals(id) Then
                ' same id as current record
            Else
                'different record
                Dim blCancel As Boolean
                If Me.IsDirty Then
                    RaiseEvent DoSaveRecord(blCancel)
                    If blCancel = True Then
                        Exit Sub
                    Else
                        ' After a successful save, the row the user picked is focused again, in
                        ' case the save handler moved focus.
                        mSourceGridView.FocusedRowHandle = rowHandle
                    End If
                End If
                ' A literal False is passed for the ByRef cancel, so whatever a handler sets is
                ' discarded.
                RaiseEvent DoOpenRecord(val, False)

            End If
        End If


    End Sub

#End Region


    Public Event AddButtonClicked(ByRef cancel As Boolean)
    Public Event DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean)

    ''' <summary>
    ''' Unlike the focused-row handler, this opens the focused row's record without a dirty check or
    ''' a zero-Id check. It then writes a 1-based position, so handle 4 of 10 rows shows "Record 5
    ''' of 10".
    ''' </summary>
    Public Overridable Sub ControlNavigator1Refresh()

        If Me.mSourceGridView Is Nothing Then Exit Sub

        Dim val As Object
        Dim id As Object

        With mSourceGridView
            Try
                val = .GetRowCellValue(.FocusedRowHandle, .Columns(0))
            Catch
                val = Nothing
            End Try
        End With
        id = Me.Id
        If val IsNot Nothing AndAlso Not val.Equals(id) Then
            RaiseEvent DoOpenRecord(val, False)
        End If

        With mSourceGridView
            ControlNavigator1.Text = String.Format("Record {0} of {1}", .FocusedRowHandle + 1, .RowCount)
        End With

    End Sub


    ''' <summary>
    ''' Only acts when no source grid is set; with a grid, FocusedRowChanged does the saving. If the
    ''' save is cancelled, e.Handled stops the navigator's own button action, so the user stays on
    ''' the record.
    ''' </summary>
    Protected Overridable Sub RecordNavigatorControl_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.NavigatorButtonClickEventArgs) Handles ControlNavigator1.ButtonClick
        Dim blCancel As Boolean
        If mSourceGridView Is Nothing Then
            If Me.IsDirty Then
                RaiseEvent DoSaveRecord(blCancel)
                If blCancel Then
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    Private Sub ControlNavigator1_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlNavigator1.Move

    End Sub

    ''' <summary>
    ''' The flag is cleared as it is used, so it cancels only the next close attempt.
    ''' </summary>
    Private Sub BaseEditForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FormClosingCancel Then
            FormClosingCancel = False
            e.Cancel = True
        End If
    End Sub

    Private mDefaultValues As List(Of DefaultValue)
    Public Property DefaultValues As List(Of DefaultValue)
        Get
            Return mDefaultValues
        End Get
        Set(value As List(Of DefaultValue))
            mDefaultValues = value
        End Set
    End Property

    ''' <summary>
    ''' Sets each listed property by name through reflection on the object's runtime type. An
    ''' unknown name throws with the type and property in the message, and any properties set before
    ''' it keep their new values. A Nothing object throws at GetType.
    ''' </summary>
    Public Overridable Sub ApplyDefaultValues(ByVal obj As Object)

        Dim o As Object = obj
        Dim objType As Type = o.GetType
        Dim prInfo As PropertyInfo
        If DefaultValues IsNot Nothing Then
            For Each defaultValue As DefaultValue In DefaultValues
                prInfo = objType.GetProperty(defaultValue.PropertyName)
                If prInfo Is Nothing Then
                    Throw New System.SystemException("Default Value Property not found: " & objType.Name & "." & defaultValue.PropertyName)
                End If
                prInfo.SetValue(o, defaultValue.Value, Nothing)

            Next
        End If



    End Sub

    ''' <summary>
    ''' Detaches the grid handler so the grid no longer calls into this closed form. Any failure
    ''' while doing so is swallowed.
    ''' </summary>
    Private Sub BaseEditForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'disconnect event handlers
            If mSourceGridView IsNot Nothing Then
                RemoveHandler mSourceGridView.FocusedRowChanged, AddressOf SourceGridView_FocusedRowChanged
            End If
            ControlNavigator1.NavigatableControl = Nothing
            Me.mSourceGridView = Nothing
        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' The modifier must be Alt alone. Alt+N and Alt+S are ignored on a read-only form, while Alt+C
    ''' always closes, unless the form is already disposed. Alt+S sets mSavingRecord just as the
    ''' Save button does.
    ''' </summary>
    Private Sub BaseEditForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim blCancel As Boolean
        If e.KeyCode = Keys.N AndAlso e.Modifiers = Keys.Alt AndAlso Not _readOnly Then
            e.Handled = True
            RaiseEvent AddButtonClicked(blCancel)

        ElseIf e.KeyCode = Keys.S AndAlso e.Modifiers = Keys.Alt AndAlso Not _readOnly Then
            e.Handled = True
            mSavingRecord = True
            RaiseEvent SaveButtonClicked(blCancel)
            mSavingRecord = False
        ElseIf e.KeyCode = Keys.C AndAlso e.Modifiers = Keys.Alt Then
            If Me.IsDisposed Then Exit Sub
            e.Handled = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the current skin color for the form and the base tab control so they match the active
    ''' theme.
    ''' </summary>
    Private Sub BaseEditForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim backColor As System.Drawing.Color
        backColor = UIHelper.GetCurrentSkinColor()
        Me.BackColor = backColor
        XtraTabCtrlBase.BackColor = backColor


    End Sub

End Class
End Namespace
