#Region "Imports"

Imports System.ComponentModel


Imports Torvovia.Interfaces
Imports Torvovia.WinUI.WelteLix.Layout.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports DevExpress.Utils

#End Region

Namespace WelteLix.Layout.Forms
    Public Class GenericListForm : Inherits BaseForms.BaseForm

#Region "Control and member variable declarations"

        Public WithEvents BaseListControl As Controls.GenericListControl
        Private _classAsWords As String
        Private SettingsPrefix As String = String.Empty ' Prefixed to form class name when windows is saving size information
        Public SaveUserSettings As Boolean

#End Region 'Control and member variable declarations

#Region "Constructors"

        ' =================================================================================
        '
        ' Name: Generic List form.
        ' Purpose: This form is used to host a generic list control
        '          in a form.
        '
        ' The form provides two modes - Normal and Select.
        ' In the Normal mode the form looks like this:
        '    * The OK button is hidden
        '    * The 'cancel' button is relabelled to 'close'
        ' In the Select mode the form looks like this:
        '    * The OK button is shown and returns the selection to the caller
        '    * The cancel button is labelled cancel and works normally
        ' =================================================================================
        Public Sub New(ByVal blc As Controls.GenericListControl)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            If blc.DataObject IsNot Nothing Then
                _classAsWords = blc.DataObject.ClassNameAsWords
                ' The record type name keeps the remembered size apart for each kind of record;
                ' with no DataObject the prefix stays empty and all such forms share one key.
                SettingsPrefix = blc.DataObject.GetType().Name
                mSysArgs = blc.SysArgs
            Else
                ' Without a DataObject the title reads "Item List" or "Select Item".
                _classAsWords = "Item"
            End If
            BaseListControl = blc
            ' The form starts at the control's own size; docking below then only affects the
            ' control's bounds.
            Size = blc.Size

            ' PnlBottom is already in the collection, so this control goes below it in the z-order
            ' until OpenForm calls BringToFront.
            Controls.Add(blc)
            blc.Visible = True
            blc.Dock = System.Windows.Forms.DockStyle.Fill

        End Sub

        Public Overrides Function RememberSizeKeyName() As String
            If Not String.IsNullOrEmpty(SettingsPrefix) Then
                ' For a prefix of "Customer" this gives
                ' "Torvovia.WinUI.WelteLix.Layout.Forms.GenericListForm_Customer", or the same
                ' with the derived form's type name.
                Return String.Format("{0}_{1}", Me.GetType().ToString(), SettingsPrefix)
            Else
                Return Me.GetType().ToString()
            End If
        End Function

        Private mMode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal
        <DefaultValue(0)>
        Public Property Mode As IGenericListControl.ListFormModeIndex
            Get
                Return mMode
            End Get
            Set(value As IGenericListControl.ListFormModeIndex)
                ' The buttons are refreshed only on a real change, but the mode is always passed
                ' to the list control, so setting the same value again still reaches it.
                If mMode <> value Then
                    mMode = value
                    ModeButtonsRefresh()
                End If
                If BaseListControl IsNot Nothing Then BaseListControl.Mode = value
            End Set
        End Property

        Private Sub ModeButtonsRefresh()
            ' In select mode the 'cancel' button is relabelled to 'cancel'
            ' The OK button is not useful in 'normal' mode so make it invisible
            Select Case mMode
                Case IGenericListControl.ListFormModeIndex.Normal
                    BtnOk.Visible = False
                    BtnCancel.Text = "Close"
                Case IGenericListControl.ListFormModeIndex.SelectMode
                    BtnOk.Visible = True
                    BtnCancel.Text = "Cancel"
            End Select
        End Sub
#End Region 'Constructors

#Region "Properties"

        ' Expose the generic list control
        Public ReadOnly Property GenericListControl As Controls.GenericListControl
            Get
                Return BaseListControl
            End Get
        End Property

        ' Allow callers to set the underlying generic control
        Public Overrides Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object)
            GenericListControl.SetControlValueByPropertyName(propertyName, value)
        End Sub

        ' Allow multi select from child control
        Public Property AllowMultiSelect() As Boolean
            Get
                Return BaseListControl.AllowMultiSelect
            End Get
            Set(ByVal value As Boolean)
                BaseListControl.AllowMultiSelect = value
            End Set
        End Property

        Public WriteOnly Property IsLoading() As Boolean
            Set(ByVal value As Boolean)
                BaseListControl.IsLoading = value
            End Set
        End Property

#End Region 'Properties

#Region "Methods"

        ' =================================================================================
        '
        ' This should be called instead of 'show' to display the form.
        ' It ensures that the generic list control is made visible, refreshes the grid and
        ' ensures the form is instantiated before filling the child control
        '
        ' Form initialisation must be done in this order.
        ' =================================================================================
        Public Sub OpenForm(Optional ByVal isSelectForm As Boolean = False, Optional ByVal selectMessageId As Integer = 0)
            ' Passing False leaves the current mode unchanged; it does not reset it to Normal.
            If isSelectForm Then Mode = IGenericListControl.ListFormModeIndex.SelectMode
            With BaseListControl
                ' A value of 0 means nobody is waiting for a reply, so OK only closes the form.
                .SelectMessageId = selectMessageId
                ' Saved settings are loaded before GridRefresh, and IsLoading is cleared again
                ' before the refresh runs.
                If SaveUserSettings Then
                    .IsLoading = True
                    .UserSettingsLoad()
                    .IsLoading = False
                End If
                .GridRefresh()
                ' WinForms docks controls in reverse z-order, so the Fill control must be in front
                ' to fill only the space left above PnlBottom.
                .BringToFront()
            End With
            ' Show is modeless and returns at once; the choice reaches the caller later through
            ' SendMessage.
            Show()
        End Sub

        Private Sub GenericListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
            Try
                Select Case Mode
                    Case IGenericListControl.ListFormModeIndex.SelectMode
                        ' The title is set once at load, so a Mode change after Load leaves it
                        ' stale.
                        Text = String.Format("Select {0}", _classAsWords)
                    Case Else
                        Text = String.Format("{0} List", _classAsWords)
                End Select
                ModeButtonsRefresh()
            Catch ex As Exception
                ShowErr(Me.Name & Reflection.MethodInfo.GetCurrentMethod.Name & " Error:", ex)
            End Try
        End Sub

        ' =================================================================================
        ' Sub-Name: btnOK_Click
        '
        ' Purpose: Deal with 'Callers' request and close the form.
        ' =================================================================================
        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
            OkClicked()
        End Sub

        Private Sub OkClicked()
            Try
                With BaseListControl
                    ' The reply goes out only when a caller asked for one.
                    If .SelectMessageId <> 0 Then
                        ' The caller wanted one or more objects returned.
                        If AllowMultiSelect Then
                            ' Multi-select returns all chosen ids as one string; single select
                            ' returns only the current id.
                            .SendMessage(.SelectMessageId, BaseListControl.CurrentIdsAsString)
                        Else
                            .SendMessage(.SelectMessageId, BaseListControl.CurrentId.ToString)
                        End If
                        ' Clearing the id ensures the caller gets the reply only once, even if OK
                        ' or RespondToSelectMessageId runs again.
                        .SelectMessageId = 0
                    End If
                End With
                Close()

            Catch ex As Exception
                modCommon.ShowErr(Me, ex)
            End Try
        End Sub
        ' =================================================================================
        ' Sub-Name: btnCancel_Click
        '
        ' Purpose: Don't send any messages - just close the form.
        ' =================================================================================
        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
            Close()
        End Sub

        ' =================================================================================
        ' Sub-Name: GenericListForm_FormClosing
        '
        ' Purpose: Save the user settings, offer to save grid changes and then
        ' close and release the 'GenericListControl'.
        '
        ' =================================================================================
        Private Sub GenericListForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            Dim errorMessage As String = String.Empty
            Try
                ' Settings are saved before the save prompt, so they are stored even when the
                ' close is cancelled.
                If SaveUserSettings Then Me.BaseListControl.UserSettingsSave()
                If BaseListControl IsNot Nothing Then
                    If BaseListControl.GridEditable AndAlso BaseListControl.HasChanges Then
                        ' The prompt appears only for an editable grid with unsaved changes.
                        Select Case MessageBoxShow("Save changes Y/N?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            Case Windows.Forms.DialogResult.Cancel
                                ' Cancel just returns back to the control
                                e.Cancel = True
                                Exit Sub
                            Case Windows.Forms.DialogResult.Yes
                                ' A failed save keeps the form open so the edits are not lost; the
                                ' user sees the error message instead.
                                If Not BaseListControl.SaveGrid(errorMessage) Then
                                    modCommon.ShowErr(errorMessage, Nothing)
                                    e.Cancel = True
                                    Exit Sub 'There was a problem saving the grid.
                                End If
                            Case Windows.Forms.DialogResult.No
                                'Don't save changes so carry on to close the form.
                        End Select
                    End If

                    ' The list control is closed and released only after the changes were saved or
                    ' discarded.
                    BaseListControl.Close()
                    BaseListControl = Nothing
                End If
                BaseListControl = Nothing
            Catch ex As Exception
                modCommon.ShowErr(ex)
            End Try
        End Sub

        Private Sub BaseListControl_GridEditableChanged() Handles BaseListControl.GridEditableChanged
            ' This sets only visibility; the Save button starts disabled and becomes enabled only
            ' once an edit is made.
            BtnSave.Visible = BaseListControl.GridEditable
        End Sub

        Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
            Try
                ' =================================================================================
                '
                ' Save the grid.
                '
                ' =================================================================================
                Dim errorMessage As String = String.Empty
                If Not BaseListControl.SaveGrid(errorMessage) Then
                    modCommon.ShowErr(errorMessage)
                    Return
                End If
                ' The button is disabled only after a successful save, so after a failure it stays
                ' enabled for another try.
                BtnSave.Enabled = False
            Catch ex As Exception

                modCommon.ShowErr(ex)
            End Try
        End Sub

        Private Sub BaseListControl_GridViewRowUpdated(sender As Object, e As RowObjectEventArgs) Handles BaseListControl.GridViewRowUpdated
            ' A row update or a cell change both count as unsaved edits.
            BtnSave.Enabled = True
        End Sub

        Private Sub BaseListControl_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles BaseListControl.CellValueChanged
            BtnSave.Enabled = True
        End Sub

        Private Sub BaseListControl_BeforeGridPrint(ByVal sender As Object, ByVal e As BeforeGridPrintEventArguments) Handles BaseListControl.BeforeGridPrint
            ' Printouts carry the same title as the window.
            e.Title = Me.Text
        End Sub

        ' =================================================================================
        ' Name: RespondToSelectMessageId
        '
        ' Sends the selected id(s) to the caller when a select message is pending.
        ' =================================================================================
        Public Overridable Sub RespondToSelectMessageId()
            With BaseListControl
                If .SelectMessageId <> 0 Then
                    ' The caller wanted one or more objects returned.
                    If .AllowMultiSelect Then
                        ' This uses the same rules as OkClicked but does not close the form.
                        .SendMessage(.SelectMessageId, BaseListControl.CurrentIdsAsString)
                    Else
                        .SendMessage(.SelectMessageId, BaseListControl.CurrentId.ToString)
                    End If

                    .SelectMessageId = 0
                End If
            End With
        End Sub
#End Region 'Methods

#Region "Other code"

        ' =================================================================================
        '  Code defined for classes inheriting from form.
        ' =================================================================================
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property OkButton() As DevExpress.XtraEditors.SimpleButton
            Get
                Return Me.BtnOk
            End Get
        End Property

        ' =================================================================================
        '  Code defined for classes inheriting from form.
        ' =================================================================================
        <Browsable(False)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property CancelCloseButton() As DevExpress.XtraEditors.SimpleButton
            Get
                Return Me.BtnCancel
            End Get
        End Property

        Private Sub BaseListControl_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal id As Object) Handles BaseListControl.RecordDoubleClicked
            ' A double-click acts as OK only in select mode; in normal mode it does nothing here.
            If Mode = IGenericListControl.ListFormModeIndex.SelectMode Then OkClicked()
        End Sub

        Private Sub BaseListControl_ControlsAdded(sender As Object, minSize As Size) Handles BaseListControl.ControlsAdded
            ' The form cannot be made smaller than the list control asks for once its controls are
            ' added.
            Me.MinimumSize = minSize
        End Sub
#End Region 'Other code
    End Class ' GenericListForm
End Namespace
