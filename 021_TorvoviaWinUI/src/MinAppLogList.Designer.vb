Imports DevExpress.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MinAppLogList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppLogList))
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.AppLogListControl1 = New Torvovia.WinUI.MinAppLogListControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.CboDefaultAppLogMode = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.BtnTruncateTable = New DevExpress.XtraEditors.SimpleButton()
        Me.SeDeleteDays = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.BtnDeleteFromLog = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPivot = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppLogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboDefaultAppLogMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeDeleteDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.BtnPivot)
        Me.PnlBottom.Controls.Add(Me.BtnDeleteFromLog)
        Me.PnlBottom.Controls.Add(Me.LabelControl3)
        Me.PnlBottom.Controls.Add(Me.LabelControl2)
        Me.PnlBottom.Controls.Add(Me.SeDeleteDays)
        Me.PnlBottom.Controls.Add(Me.LabelControl1)
        Me.PnlBottom.Controls.Add(Me.CboDefaultAppLogMode)
        Me.PnlBottom.Controls.Add(Me.BtnTruncateTable)
        Me.PnlBottom.Location = New System.Drawing.Point(0, 445)
        Me.PnlBottom.Size = New System.Drawing.Size(874, 37)
        Me.PnlBottom.TabIndex = 1
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnTruncateTable, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.CboDefaultAppLogMode, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.PnlOkCancel, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.SeDeleteDays, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.LabelControl2, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.LabelControl3, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnDeleteFromLog, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnPivot, 0)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(691, 2)
        Me.PnlOkCancel.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.TabIndex = 0
        '
        'AppLogListControl1
        '
        Me.AppLogListControl1.AfterSortFocusFirstRow = True
        Me.AppLogListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppLogListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.AppLogListControl1.Appearance.Options.UseBackColor = True
        Me.AppLogListControl1.EnableAutoDataLoading = True
        Me.AppLogListControl1.FilterGroupText = "List Filters"
        Me.AppLogListControl1.GridEditable = False
        Me.AppLogListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppLogListControl1.GridLayoutKey = Nothing
        Me.AppLogListControl1.GridUpdateInProgress = False
        Me.AppLogListControl1.IgnoreObjectEvents = False
        Me.AppLogListControl1.KeyFieldName = ""
        Me.AppLogListControl1.LayoutRegistryKey = Nothing
        Me.AppLogListControl1.LoadingImage = Nothing
        Me.AppLogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppLogListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppLogListControl1.Name = "AppLogListControl1"
        Me.AppLogListControl1.NewRowOnTop = False
        Me.AppLogListControl1.ObjectChangedEventProcessing = False
        Me.AppLogListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppLogListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppLogListControl1.ShowGroupByBox = True
        Me.AppLogListControl1.ShowRecordNavigation = True
        Me.AppLogListControl1.Size = New System.Drawing.Size(850, 427)
        Me.AppLogListControl1.TabIndex = 0
        Me.AppLogListControl1.ToolTip = Nothing
        Me.AppLogListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppLogListControl1.ToolTipTitle = Nothing
        Me.AppLogListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.Location = New System.Drawing.Point(12, 12)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(110, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Default App Log Mode:"
        '
        'CboDefaultAppLogMode
        '
        Me.CboDefaultAppLogMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CboDefaultAppLogMode.Location = New System.Drawing.Point(128, 9)
        Me.CboDefaultAppLogMode.Name = "CboDefaultAppLogMode"
        Me.CboDefaultAppLogMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboDefaultAppLogMode.Properties.Items.AddRange(New Object() {"Off", "Log to Database"})
        Me.CboDefaultAppLogMode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboDefaultAppLogMode.Size = New System.Drawing.Size(140, 20)
        ToolTipTitleItem3.Text = "Default App Log Mode"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = resources.GetString("ToolTipItem1.Text")
        ToolTipTitleItem1.LeftIndent = 6
        ToolTipTitleItem1.Text = "Note: Custom logging may not adhear to this setting"
        SuperToolTip1.Items.Add(ToolTipTitleItem3)
        SuperToolTip1.Items.Add(ToolTipItem2)
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        Me.CboDefaultAppLogMode.SuperTip = SuperToolTip1
        Me.CboDefaultAppLogMode.TabIndex = 1
        Me.CboDefaultAppLogMode.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.CboDefaultAppLogMode.ToolTipTitle = "Default App Log Mode"
        '
        'BtnTruncateTable
        '
        Me.BtnTruncateTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnTruncateTable.Location = New System.Drawing.Point(274, 6)
        Me.BtnTruncateTable.Name = "BtnTruncateTable"
        Me.BtnTruncateTable.Size = New System.Drawing.Size(75, 23)
        Me.BtnTruncateTable.TabIndex = 2
        Me.BtnTruncateTable.Text = "Truncate Log"
        Me.BtnTruncateTable.ToolTip = "This will immediatly truncate this Log table"
        Me.BtnTruncateTable.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnTruncateTable.ToolTipTitle = "Truncate Log"
        '
        'SeDeleteDays
        '
        Me.SeDeleteDays.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SeDeleteDays.Location = New System.Drawing.Point(472, 9)
        Me.SeDeleteDays.Name = "SeDeleteDays"
        Me.SeDeleteDays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SeDeleteDays.Properties.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SeDeleteDays.Properties.IsFloatValue = False
        Me.SeDeleteDays.Properties.Mask.EditMask = "n0"
        Me.SeDeleteDays.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.SeDeleteDays.Properties.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.SeDeleteDays.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SeDeleteDays.Size = New System.Drawing.Size(52, 20)
        Me.SeDeleteDays.TabIndex = 4
        '
        'LabelControl2
        '
        Me.LabelControl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelControl2.Location = New System.Drawing.Point(365, 12)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(101, 13)
        Me.LabelControl2.TabIndex = 3
        Me.LabelControl2.Text = "OR Delete older than"
        '
        'LabelControl3
        '
        Me.LabelControl3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelControl3.Location = New System.Drawing.Point(530, 12)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(23, 13)
        Me.LabelControl3.TabIndex = 5
        Me.LabelControl3.Text = "days"
        '
        'BtnDeleteFromLog
        '
        Me.BtnDeleteFromLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDeleteFromLog.ImageOptions.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Delete
        Me.BtnDeleteFromLog.Location = New System.Drawing.Point(559, 6)
        Me.BtnDeleteFromLog.Name = "BtnDeleteFromLog"
        Me.BtnDeleteFromLog.Size = New System.Drawing.Size(60, 23)
        Me.BtnDeleteFromLog.TabIndex = 6
        Me.BtnDeleteFromLog.Text = "Delete"
        Me.BtnDeleteFromLog.ToolTip = "This will delete logs older than the specified Days"
        Me.BtnDeleteFromLog.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnDeleteFromLog.ToolTipTitle = "Delete Log"
        '
        'BtnPivot
        '
        Me.BtnPivot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPivot.ImageOptions.Image = Global.Torvovia.WinUI.My.Resources.Resources.table
        Me.BtnPivot.Location = New System.Drawing.Point(625, 6)
        Me.BtnPivot.Name = "BtnPivot"
        Me.BtnPivot.Size = New System.Drawing.Size(60, 23)
        Me.BtnPivot.TabIndex = 8
        Me.BtnPivot.Text = "Pivot"
        Me.BtnPivot.ToolTip = "Show a pivot grid of logs (Min, Max, Avg execution times etc)"
        Me.BtnPivot.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnPivot.ToolTipTitle = "View Log Pivot"
        '
        'AppLogList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(874, 482)
        Me.Controls.Add(Me.AppLogListControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(884, 335)
        Me.Name = "AppLogList"
        Me.Text = "App Log List"
        Me.Controls.SetChildIndex(Me.AppLogListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlBottom.PerformLayout()
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppLogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboDefaultAppLogMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeDeleteDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents AppLogListControl1 As Torvovia.WinUI.MinAppLogListControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CboDefaultAppLogMode As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents BtnTruncateTable As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Private WithEvents SeDeleteDays As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents BtnDeleteFromLog As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnPivot As DevExpress.XtraEditors.SimpleButton
End Class
