<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleProcessEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ScheduleLogListControl1 = New Torvovia.WinUI.ScheduleLogListControl()
        Me.ScheduleProcessEditControl1 = New Torvovia.WinUI.ScheduleProcessEditControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 500)
        Me.PanelControlButtons.Size = New System.Drawing.Size(897, 35)
        Me.PanelControlButtons.TabIndex = 14
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(815, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(736, 7)
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(811, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(732, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(657, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 186)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(897, 314)
        Me.XtraTabCtrlBase.TabIndex = 13
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.ScheduleLogListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(891, 288)
        Me.XtraTabPage1.Text = "Schedule Log"
        '
        'ScheduleLogListControl1
        '
        Me.ScheduleLogListControl1.AfterSortFocusFirstRow = True
        Me.ScheduleLogListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.ScheduleLogListControl1.Appearance.Options.UseBackColor = True
        Me.ScheduleLogListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScheduleLogListControl1.FilterGroupText = "List Filters"
        Me.ScheduleLogListControl1.GridEditable = False
        Me.ScheduleLogListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.ScheduleLogListControl1.GridLayoutKey = Nothing
        Me.ScheduleLogListControl1.GridUpdateInProgress = False
        Me.ScheduleLogListControl1.IgnoreObjectEvents = False
        Me.ScheduleLogListControl1.KeyFieldName = ""
        Me.ScheduleLogListControl1.LayoutRegistryKey = Nothing
        Me.ScheduleLogListControl1.LoadingImage = Nothing
        Me.ScheduleLogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ScheduleLogListControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScheduleLogListControl1.MiniVersion = False
        Me.ScheduleLogListControl1.Name = "ScheduleLogListControl1"
        Me.ScheduleLogListControl1.NewRowOnTop = False
        Me.ScheduleLogListControl1.PreserveGridLayoutOnRefresh = True
        Me.ScheduleLogListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ScheduleLogListControl1.ShowAutoFilterRow = False
        Me.ScheduleLogListControl1.ShowFilters = False
        Me.ScheduleLogListControl1.ShowGroupByBox = False
        Me.ScheduleLogListControl1.Size = New System.Drawing.Size(891, 288)
        Me.ScheduleLogListControl1.TabIndex = 0
        Me.ScheduleLogListControl1.ToolTip = Nothing
        Me.ScheduleLogListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ScheduleLogListControl1.ToolTipTitle = Nothing
        Me.ScheduleLogListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'ScheduleProcessEditControl1
        '
        Me.ScheduleProcessEditControl1.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
        Me.ScheduleProcessEditControl1.BusinessObject = Nothing
        Me.ScheduleProcessEditControl1.ConcurTimeStamp = Nothing
        Me.ScheduleProcessEditControl1.CreatedDateTime = New Date(CType(0, Long))
        Me.ScheduleProcessEditControl1.DataObject = Nothing
        Me.ScheduleProcessEditControl1.DefaultValues = Nothing
        Me.ScheduleProcessEditControl1.DeletedDate = New Date(CType(0, Long))
        Me.ScheduleProcessEditControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ScheduleProcessEditControl1.EditValue = Nothing
        Me.ScheduleProcessEditControl1.IsDirty = False
        Me.ScheduleProcessEditControl1.IsInitializing = False
        Me.ScheduleProcessEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.ScheduleProcessEditControl1.MessageID = 0
        Me.ScheduleProcessEditControl1.MonthlyOption = Torvovia.Interfaces.Constants.ScheduleProcessMonthlyOptionIndex.DayOfMonth
        Me.ScheduleProcessEditControl1.Name = "ScheduleProcessEditControl1"
        Me.ScheduleProcessEditControl1.OldId = 0
        Me.ScheduleProcessEditControl1.SavingParentRecord = False
        Me.ScheduleProcessEditControl1.SelectedDaysOfMonth = ""
        Me.ScheduleProcessEditControl1.SelectedDaysOfWeek = ""
        Me.ScheduleProcessEditControl1.SelectedMonthsOfYear = ""
        Me.ScheduleProcessEditControl1.SelectedWeeksOfMonth = ""
        Me.ScheduleProcessEditControl1.Size = New System.Drawing.Size(897, 186)
        Me.ScheduleProcessEditControl1.SubscriptionId = 0
        Me.ScheduleProcessEditControl1.TabIndex = 15
        '
        'ScheduleProcessEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(897, 535)
        Me.Controls.Add(Me.ScheduleProcessEditControl1)
        Me.MinimumSize = New System.Drawing.Size(913, 573)
        Me.Name = "ScheduleProcessEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Schedule Process - Edit"
        Me.Controls.SetChildIndex(Me.ScheduleProcessEditControl1, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScheduleLogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ScheduleLogListControl1 As ScheduleLogListControl
    Friend WithEvents ScheduleProcessEditControl1 As ScheduleProcessEditControl
End Class
