<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StatisticCanvasLayoutEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtLayout = New DevExpress.XtraEditors.MemoEdit()
        Me.LblMEdtLayoutCaption = New DevExpress.XtraEditors.LabelControl()
        Me.StatisticCanvasLayoutToPanelListControl1 = New Torvovia.WinUI.StatisticCanvasLayoutToPanelListControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtLayout.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatisticCanvasLayoutToPanelListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 521)
        Me.PanelControlButtons.Size = New System.Drawing.Size(965, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(883, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(804, 7)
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
        Me.Label1.Location = New System.Drawing.Point(879, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(800, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(725, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 299)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(965, 222)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.StatisticCanvasLayoutToPanelListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(958, 194)
        Me.XtraTabPage1.Text = "Statistic Canvas Layout To Panel"
        '
        'CmbAppUserId
        '
        Me.CmbAppUserId.Location = New System.Drawing.Point(144, 12)
        Me.CmbAppUserId.Name = "CmbAppUserId"
        Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.CmbAppUserId.Properties.NullText = ""
        Me.CmbAppUserId.Size = New System.Drawing.Size(333, 20)
        Me.CmbAppUserId.TabIndex = 1
        '
        'LblCmbAppUserIdCaption
        '
        Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
        Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
        Me.LblCmbAppUserIdCaption.TabIndex = 0
        Me.LblCmbAppUserIdCaption.Text = "&App User"
        '
        'MEdtLayout
        '
        Me.MEdtLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MEdtLayout.Location = New System.Drawing.Point(144, 38)
        Me.MEdtLayout.Name = "MEdtLayout"
        Me.MEdtLayout.Size = New System.Drawing.Size(814, 255)
        Me.MEdtLayout.TabIndex = 3
        Me.MEdtLayout.UseOptimizedRendering = True
        '
        'LblMEdtLayoutCaption
        '
        Me.LblMEdtLayoutCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblMEdtLayoutCaption.Name = "LblMEdtLayoutCaption"
        Me.LblMEdtLayoutCaption.Size = New System.Drawing.Size(33, 13)
        Me.LblMEdtLayoutCaption.TabIndex = 2
        Me.LblMEdtLayoutCaption.Text = "&Layout"
        '
        'StatisticCanvasLayoutToPanelListControl1
        '
        Me.StatisticCanvasLayoutToPanelListControl1.AfterSortFocusFirstRow = True
        Me.StatisticCanvasLayoutToPanelListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.StatisticCanvasLayoutToPanelListControl1.Appearance.Options.UseBackColor = True
        Me.StatisticCanvasLayoutToPanelListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatisticCanvasLayoutToPanelListControl1.FilterGroupText = "List Filters"
        Me.StatisticCanvasLayoutToPanelListControl1.GridEditable = False
        Me.StatisticCanvasLayoutToPanelListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.StatisticCanvasLayoutToPanelListControl1.GridLayoutKey = Nothing
        Me.StatisticCanvasLayoutToPanelListControl1.GridUpdateInProgress = False
        Me.StatisticCanvasLayoutToPanelListControl1.IgnoreObjectEvents = False
        Me.StatisticCanvasLayoutToPanelListControl1.KeyFieldName = ""
        Me.StatisticCanvasLayoutToPanelListControl1.LayoutRegistryKey = Nothing
        Me.StatisticCanvasLayoutToPanelListControl1.LoadingImage = Nothing
        Me.StatisticCanvasLayoutToPanelListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticCanvasLayoutToPanelListControl1.Location = New System.Drawing.Point(0, 0)
        Me.StatisticCanvasLayoutToPanelListControl1.Name = "StatisticCanvasLayoutToPanelListControl1"
        Me.StatisticCanvasLayoutToPanelListControl1.NewRowOnTop = False
        Me.StatisticCanvasLayoutToPanelListControl1.ObjectChangedEventProcessing = False
        Me.StatisticCanvasLayoutToPanelListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticCanvasLayoutToPanelListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.StatisticCanvasLayoutToPanelListControl1.ShowAutoFilterRow = False
        Me.StatisticCanvasLayoutToPanelListControl1.ShowFilters = False
        Me.StatisticCanvasLayoutToPanelListControl1.ShowGroupByBox = False
        Me.StatisticCanvasLayoutToPanelListControl1.Size = New System.Drawing.Size(958, 194)
        Me.StatisticCanvasLayoutToPanelListControl1.TabIndex = 0
        Me.StatisticCanvasLayoutToPanelListControl1.ToolTip = Nothing
        Me.StatisticCanvasLayoutToPanelListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.StatisticCanvasLayoutToPanelListControl1.ToolTipTitle = Nothing
        Me.StatisticCanvasLayoutToPanelListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'StatisticCanvasLayoutEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(965, 556)
        Me.Controls.Add(Me.CmbAppUserId)
        Me.Controls.Add(Me.LblCmbAppUserIdCaption)
        Me.Controls.Add(Me.MEdtLayout)
        Me.Controls.Add(Me.LblMEdtLayoutCaption)
        Me.Name = "StatisticCanvasLayoutEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistic Canvas Layout - Edit"
        Me.Controls.SetChildIndex(Me.LblMEdtLayoutCaption, 0)
        Me.Controls.SetChildIndex(Me.MEdtLayout, 0)
        Me.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbAppUserId, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtLayout.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatisticCanvasLayoutToPanelListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblMEdtLayoutCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtLayout As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents StatisticCanvasLayoutToPanelListControl1 As StatisticCanvasLayoutToPanelListControl
End Class
