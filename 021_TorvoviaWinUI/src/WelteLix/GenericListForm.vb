' Hosts a GenericListControl docked over the whole form, either as a plain list or as a picker
' that reports the chosen record ids. The constructor takes the caption words and the settings key
' from the control's data object. OpenForm sets the mode, optionally loads grid settings,
' refreshes and shows the form. In select mode, OK or a double-click sends the current id or ids
' under SelectMessageId, resets it and closes. On closing, settings may be saved and unsaved edits
' in an editable grid prompt a save; the control is then closed and released.
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports System.ComponentModel
Namespace WelteLix
Public Class GenericListForm
    ''' <summary>
    ''' Caption noun from the data object's ClassNameAsWords, or "Item" without one; Load builds the
    ''' title from it.
    ''' </summary>
    Private _classAsWords As String
    ''' <summary>
    ''' Type name of the data object; it stays empty without one, which sends RememberSizeKeyName to
    ''' its shared key.
    ''' </summary>
    Private SettingsPrefix As String = String.Empty

    ''' <summary>
    ''' Starts as Normal, so OK stays hidden and Cancel reads "Close" until the mode changes.
    ''' </summary>
    Dim mMode As IGenericListControl.ListFormModeIndex = IGenericListControl.ListFormModeIndex.Normal
    ''' <summary>
    ''' When True, OpenForm loads the grid's user settings and FormClosing saves them.
    ''' </summary>
    Public SaveUserSettings As Boolean

    Public Sub New(ByVal blc As GenericListControl)

        'This call is required by the Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If blc.DataObject IsNot Nothing Then
            _classAsWords = blc.DataObject.ClassNameAsWords
            SettingsPrefix = blc.DataObject.GetType.Name
            mSysArgs = blc.SysArgs
        Else
            _classAsWords = "Item"
        End If
        ' The control is held twice: BaseListControl serves the base form and RecordDoubleClicked,
        ' and _blc receives the grid events and is closed on exit.
        BaseListControl = blc
        _blc = blc

        ' Tricky !!
        Me.Size = blc.Size
        ' The form takes the control's size before the control is added and docked, so the window
        ' opens near the control's designed size and then the control follows the form.
        Me.Controls.Add(blc)
        blc.Visible = True
        blc.Dock = DockStyle.Fill
    End Sub

    Public Overrides Function RememberSizeKeyName() As String
        If Not String.IsNullOrEmpty(SettingsPrefix) Then
            ' Each data type gets its own size key, e.g. a data object of type Customer gives
            ' "Torvovia.WinUI.WelteLix.GenericListForm_Customer". Without a data object every
            ' such list shares one key.
            Return String.Format("{0}_{1}", Me.GetType.ToString, SettingsPrefix)
        Else
            Return MyBase.GetType.ToString
        End If
    End Function

    <DefaultValue(IGenericListControl.ListFormModeIndex.Normal)>
    Public Property Mode As IGenericListControl.ListFormModeIndex
        Get
            Return mMode
        End Get
        Set(value As IGenericListControl.ListFormModeIndex)
            ' Buttons refresh only on a real change, but the value is always pushed to the
            ' control, so reassigning it resyncs the control.
            If mMode <> value Then
                mMode = value
                ModeButtonsRefresh()
            End If
            If Me.BaseListControl IsNot Nothing Then
                Me.BaseListControl.Mode = value
            End If
        End Set
    End Property

    Private Sub ModeButtonsRefresh()
        Select Case mMode
            Case IGenericListControl.ListFormModeIndex.Normal
                btnOK.Visible = False
                btnCancel.Text = "Close"
            Case IGenericListControl.ListFormModeIndex.SelectMode
                btnOK.Visible = True
                btnCancel.Text = "Cancel"
        End Select
    End Sub

    Public ReadOnly Property GenericListControl As GenericListControl
        Get
            Return _blc
        End Get
    End Property

    Public Overrides Sub SetControlValueByPropertyName(propertyName As String, value As Object)
        GenericListControl.SetControlValueByPropertyName(propertyName, value)
    End Sub

    Public Property AllowMultiSelect As Boolean
        Get
            Return BaseListControl.AllowMultiSelect
        End Get
        Set(value As Boolean)
            BaseListControl.AllowMultiSelect = value
        End Set
    End Property

    Public WriteOnly Property IsLoading As Boolean
        Set(value As Boolean)
            BaseListControl.IsLoading = value
        End Set
    End Property

    ''' <summary>
    ''' isSelectForm can only switch into SelectMode, never back to Normal. A selectMessageId of 0
    ''' means OK sends nothing. Mode is set before Show so Load picks the matching title.
    ''' </summary>
    Public Sub OpenForm(Optional ByVal isSelectForm As Boolean = False, Optional ByVal selectMessageId As Integer = 0)
        If isSelectForm Then
            Me.Mode = IGenericListControl.ListFormModeIndex.SelectMode
        End If

        With BaseListControl
            .SelectMessageId = selectMessageId
            If SaveUserSettings Then
                ' IsLoading brackets the settings load so the control is flagged while restoring
                ' its layout.
                .IsLoading = True
                .UserSettingsLoad()
                .IsLoading = False
            End If
            .GridRefresh()
            .BringToFront()
        End With
        MyBase.Show()
    End Sub

    Private Sub GenericListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The title is set at Load rather than in the constructor because Mode can change
            ' after construction. With "Customer" this gives "Select Customer" or "Customer List".
            Select Case Me.Mode
                Case IGenericListControl.ListFormModeIndex.SelectMode
                    Me.Text = String.Format("Select {0}", _classAsWords)
                Case Else
                    Me.Text = String.Format("{0} List", _classAsWords)
            End Select
            ModeButtonsRefresh()

        Catch ex As Exception
            ShowErr(Name & System.Reflection.MethodBase.GetCurrentMethod.Name & " Error:", ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        OkClicked()
    End Sub

    Private Sub OkClicked()
        Try
            With BaseListControl
                ' With several rows allowed, the message carries CurrentIdsAsString; otherwise it
                ' carries the single CurrentId as text. Resetting the id to 0 afterwards stops a
                ' second send before the form closes.
                If .SelectMessageId <> 0 Then
                    If AllowMultiSelect Then
                        .SendMessage(.SelectMessageId, BaseListControl.CurrentIdsAsString)
                    Else
                        .SendMessage(.SelectMessageId, BaseListControl.CurrentId.ToString)
                    End If
                    .SelectMessageId = 0
                End If
            End With
            Me.Close()

        Catch ex As Exception
            ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel keeps the form open. Yes saves, and a failed save also keeps it open. No closes and
    ''' drops the edits.
    ''' </summary>
    Private Sub GenericListForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim errMsg = String.Empty
        Try
            If SaveUserSettings Then
                _blc.UserSettingsSave()
            End If
            If _blc IsNot Nothing Then
                If _blc.GridEditable AndAlso _blc.HasChanges Then
                    Select Case MessageBoxShow("Save changes Y/N?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case DialogResult.Cancel
                            e.Cancel = True
                            Exit Sub
                        Case DialogResult.Yes
                            If Not _blc.SaveGrid(errMsg) Then
                                ShowErr(errMsg, Nothing)
                                e.Cancel = True
                                Exit Sub
                            End If
                    End Select
                End If
                _blc.Close()
                ' Both references are cleared so the closed control is not used again.
                _blc = Nothing
            End If
            BaseListControl = Nothing
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    Private WithEvents _blc As GenericListControl

    Private Sub _blc_GridEditableChanged() Handles _blc.GridEditableChanged
        ' The Save button is shown only while the grid is editable.
        BtnSave.Visible = _blc.GridEditable
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As System.EventArgs) Handles BtnSave.Click
        Try
            Dim errMsg = String.Empty
            If Not _blc.SaveGrid(errMsg) Then
                ShowErr(errMsg)
                Exit Sub
            End If
            ' It stays disabled after a successful save until a row update or a cell change
            ' enables it again.
            BtnSave.Enabled = False
        Catch ex As Exception
            ShowErr(ex)
        End Try
    End Sub

    Private Sub _blc_GridViewRowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles _blc.GridViewRowUpdated
        BtnSave.Enabled = True
    End Sub

    Private Sub _blc_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles _blc.CellValueChanged
        BtnSave.Enabled = True
    End Sub

    Private Sub _blc_BeforeGridPrint(sender As Object, e As BeforeGridPrintEventArguments) Handles _blc.BeforeGridPrint
        ' Printouts carry the form's caption as their title.
        e.Title = Text
    End Sub

    ''' <summary>
    ''' Same reply as OkClicked but without closing the form, so an override can answer a pending
    ''' selection and keep the list open.
    ''' </summary>
    Public Overridable Sub RespondToSelectMessageId()
        With BaseListControl
            If .SelectMessageId <> 0 Then
                If .AllowMultiSelect Then
                    .SendMessage(.SelectMessageId, BaseListControl.CurrentIdsAsString)
                Else
                    .SendMessage(.SelectMessageId, BaseListControl.CurrentId.ToString)
                End If
                ' Assigning Nothing to the Integer id sets it to 0, which marks that no reply is
                ' pending.
                .SelectMessageId = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hidden from the designer and not serialized; it exposes the button so callers can change it
    ''' at run time.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property OkButton As DevExpress.XtraEditors.SimpleButton
        Get
            Return BtnOk
        End Get
    End Property

    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CancelCloseButton As DevExpress.XtraEditors.SimpleButton
        Get
            Return BtnCancel
        End Get
    End Property

    Private Sub BaseListControl_RecordDoubleClicked(sender As Object, rowHandle As Integer, id As Object) Handles BaseListControl.RecordDoubleClicked
        ' A double-click acts as OK only in select mode; in Normal mode it does nothing here.
        If Mode = IGenericListControl.ListFormModeIndex.SelectMode Then
            OkClicked()
        End If
    End Sub

End Class
End Namespace
