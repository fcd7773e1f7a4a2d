Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericListControl
    Inherits GenericBaseUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.BslPanelTop = New DevExpress.XtraEditors.PanelControl()
        Me.ChkHideDeleted = New DevExpress.XtraEditors.CheckEdit()
        Me.BtnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnRemove = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnChange = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.BslGridControl = New DevExpress.XtraGrid.GridControl()
        Me.BslContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivateGridEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TsmReactivateDeletedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandOrCollapseToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BslGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BslPanelBottom = New DevExpress.XtraEditors.PanelControl()
        Me.BslPanelLeft = New DevExpress.XtraEditors.PanelControl()
        Me.BslSplitterLeft = New System.Windows.Forms.Splitter()
        Me.BslPnlMiddle = New DevExpress.XtraEditors.PanelControl()
        CType(Me.BslPanelTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BslPanelTop.SuspendLayout()
        CType(Me.ChkHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BslGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BslContextMenuStrip.SuspendLayout()
        CType(Me.BslGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BslPanelBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BslPanelLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BslPnlMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BslPnlMiddle.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BslPanelTop
        '
        Me.BslPanelTop.Controls.Add(Me.ChkHideDeleted)
        Me.BslPanelTop.Controls.Add(Me.BtnRefresh)
        Me.BslPanelTop.Controls.Add(Me.btnAdd)
        Me.BslPanelTop.Controls.Add(Me.BtnExport)
        Me.BslPanelTop.Controls.Add(Me.BtnPreview)
        Me.BslPanelTop.Controls.Add(Me.BtnRemove)
        Me.BslPanelTop.Controls.Add(Me.BtnChange)
        Me.BslPanelTop.Controls.Add(Me.BtnPrint)
        Me.BslPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.BslPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.BslPanelTop.Name = "BslPanelTop"
        Me.BslPanelTop.Size = New System.Drawing.Size(545, 59)
        Me.BslPanelTop.TabIndex = 0
        '
        'ChkHideDeleted
        '
        Me.ChkHideDeleted.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkHideDeleted.EditValue = True
        Me.ChkHideDeleted.Location = New System.Drawing.Point(447, 5)
        Me.ChkHideDeleted.Name = "ChkHideDeleted"
        Me.ChkHideDeleted.Properties.Caption = "Hide Deleted"
        Me.ChkHideDeleted.Size = New System.Drawing.Size(93, 19)
        Me.ChkHideDeleted.TabIndex = 30
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRefresh.ImageOptions.Image = My.Resources.MenuBar_Refresh
        Me.BtnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BtnRefresh.Location = New System.Drawing.Point(343, 29)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(32, 24)
        Me.BtnRefresh.TabIndex = 29
        Me.BtnRefresh.ToolTip = "Refresh List"
        Me.BtnRefresh.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Exclamation
        Me.BtnRefresh.ToolTipTitle = "Refresh"
        Me.BtnRefresh.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ImageOptions.Image = My.Resources.MenuBar_Plus
        Me.btnAdd.Location = New System.Drawing.Point(5, 29)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(73, 24)
        Me.btnAdd.TabIndex = 23
        Me.btnAdd.Text = "&Add"
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.ImageOptions.Image = My.Resources.MenuBar_SaveTo
        Me.BtnExport.Location = New System.Drawing.Point(309, 29)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(32, 24)
        Me.BtnExport.TabIndex = 28
        '
        'BtnPreview
        '
        Me.BtnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPreview.ImageOptions.Image = My.Resources.MenuBar_PrintPreview
        Me.BtnPreview.Location = New System.Drawing.Point(276, 29)
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.Size = New System.Drawing.Size(32, 24)
        Me.BtnPreview.TabIndex = 27
        '
        'BtnRemove
        '
        Me.BtnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnRemove.ImageOptions.Image = My.Resources.MenuBar_Delete
        Me.BtnRemove.Location = New System.Drawing.Point(162, 29)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(75, 24)
        Me.BtnRemove.TabIndex = 25
        Me.BtnRemove.Text = "Remo&ve"
        '
        'BtnChange
        '
        Me.BtnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnChange.ImageOptions.Image = My.Resources.MenuBar_Edit
        Me.BtnChange.Location = New System.Drawing.Point(84, 29)
        Me.BtnChange.Name = "BtnChange"
        Me.BtnChange.Size = New System.Drawing.Size(75, 24)
        Me.BtnChange.TabIndex = 24
        Me.BtnChange.Text = "&Change"
        '
        'BtnPrint
        '
        Me.BtnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPrint.ImageOptions.Image = My.Resources.MenuBar_Print
        Me.BtnPrint.Location = New System.Drawing.Point(243, 29)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(32, 24)
        Me.BtnPrint.TabIndex = 26
        '
        'BslGridControl
        '
        Me.BslGridControl.ContextMenuStrip = Me.BslContextMenuStrip
        Me.BslGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BslGridControl.Location = New System.Drawing.Point(2, 2)
        Me.BslGridControl.MainView = Me.BslGridView
        Me.BslGridControl.Name = "BslGridControl"
        Me.BslGridControl.Size = New System.Drawing.Size(460, 177)
        Me.BslGridControl.TabIndex = 1
        Me.BslGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BslGridView})
        '
        'BslContextMenuStrip
        '
        Me.BslContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.ChangeToolStripMenuItem, Me.ActivateGridEditToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.TsmReactivateDeletedItem, Me.ToolStripMenuItem1, Me.PrintToolStripMenuItem, Me.PreviewToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ExpandOrCollapseToolStripSeparator, Me.ExpandAllToolStripMenuItem, Me.CollapseAllToolStripMenuItem})
        Me.BslContextMenuStrip.Name = "BslContextMenuStrip"
        Me.BslContextMenuStrip.Size = New System.Drawing.Size(199, 236)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.AddToolStripMenuItem.Text = "&Add"
        '
        'ChangeToolStripMenuItem
        '
        Me.ChangeToolStripMenuItem.Name = "ChangeToolStripMenuItem"
        Me.ChangeToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ChangeToolStripMenuItem.Text = "&Change"
        '
        'ActivateGridEditToolStripMenuItem
        '
        Me.ActivateGridEditToolStripMenuItem.CheckOnClick = True
        Me.ActivateGridEditToolStripMenuItem.Name = "ActivateGridEditToolStripMenuItem"
        Me.ActivateGridEditToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ActivateGridEditToolStripMenuItem.Text = "Activate Grid Edit"
        Me.ActivateGridEditToolStripMenuItem.Visible = False
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.RemoveToolStripMenuItem.Text = "&Remove"
        '
        'TsmReactivateDeletedItem
        '
        Me.TsmReactivateDeletedItem.Name = "TsmReactivateDeletedItem"
        Me.TsmReactivateDeletedItem.Size = New System.Drawing.Size(198, 22)
        Me.TsmReactivateDeletedItem.Text = "Reactivate Deleted Item"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(195, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PreviewToolStripMenuItem
        '
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        Me.PreviewToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.PreviewToolStripMenuItem.Text = "Pre&view"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsCSVToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'ExportAsCSVToolStripMenuItem
        '
        Me.ExportAsCSVToolStripMenuItem.Name = "ExportAsCSVToolStripMenuItem"
        Me.ExportAsCSVToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExportAsCSVToolStripMenuItem.Text = "Export As &CSV"
        '
        'ExpandOrCollapseToolStripSeparator
        '
        Me.ExpandOrCollapseToolStripSeparator.Name = "ExpandOrCollapseToolStripSeparator"
        Me.ExpandOrCollapseToolStripSeparator.Size = New System.Drawing.Size(195, 6)
        Me.ExpandOrCollapseToolStripSeparator.Visible = False
        '
        'ExpandAllToolStripMenuItem
        '
        Me.ExpandAllToolStripMenuItem.Name = "ExpandAllToolStripMenuItem"
        Me.ExpandAllToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ExpandAllToolStripMenuItem.Text = "Expand All"
        Me.ExpandAllToolStripMenuItem.Visible = False
        '
        'CollapseAllToolStripMenuItem
        '
        Me.CollapseAllToolStripMenuItem.Name = "CollapseAllToolStripMenuItem"
        Me.CollapseAllToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.CollapseAllToolStripMenuItem.Text = "Collapse All"
        Me.CollapseAllToolStripMenuItem.Visible = False
        '
        'BslGridView
        '
        Me.BslGridView.GridControl = Me.BslGridControl
        Me.BslGridView.Name = "BslGridView"
        Me.BslGridView.OptionsBehavior.Editable = False
        Me.BslGridView.OptionsView.ColumnAutoWidth = False
        '
        'BslPanelBottom
        '
        Me.BslPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BslPanelBottom.Location = New System.Drawing.Point(0, 240)
        Me.BslPanelBottom.Name = "BslPanelBottom"
        Me.BslPanelBottom.Size = New System.Drawing.Size(545, 52)
        Me.BslPanelBottom.TabIndex = 2
        '
        'BslPanelLeft
        '
        Me.BslPanelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.BslPanelLeft.Location = New System.Drawing.Point(0, 59)
        Me.BslPanelLeft.Name = "BslPanelLeft"
        Me.BslPanelLeft.Size = New System.Drawing.Size(78, 181)
        Me.BslPanelLeft.TabIndex = 3
        '
        'BslSplitterLeft
        '
        Me.BslSplitterLeft.Location = New System.Drawing.Point(78, 59)
        Me.BslSplitterLeft.Name = "BslSplitterLeft"
        Me.BslSplitterLeft.Size = New System.Drawing.Size(3, 181)
        Me.BslSplitterLeft.TabIndex = 4
        Me.BslSplitterLeft.TabStop = False
        '
        'BslPnlMiddle
        '
        Me.BslPnlMiddle.Controls.Add(Me.BslGridControl)
        Me.BslPnlMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BslPnlMiddle.Location = New System.Drawing.Point(81, 59)
        Me.BslPnlMiddle.Name = "BslPnlMiddle"
        Me.BslPnlMiddle.Size = New System.Drawing.Size(464, 181)
        Me.BslPnlMiddle.TabIndex = 5
        '
        'GenericListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BslPnlMiddle)
        Me.Controls.Add(Me.BslSplitterLeft)
        Me.Controls.Add(Me.BslPanelLeft)
        Me.Controls.Add(Me.BslPanelBottom)
        Me.Controls.Add(Me.BslPanelTop)
        Me.Name = "GenericListControl"
        CType(Me.BslPanelTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BslPanelTop.ResumeLayout(False)
        CType(Me.ChkHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BslGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BslContextMenuStrip.ResumeLayout(False)
        CType(Me.BslGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BslPanelBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BslPanelLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BslPnlMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BslPnlMiddle.ResumeLayout(False)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents BslPanelTop As DevExpress.XtraEditors.PanelControl
    Protected WithEvents BslGridControl As DevExpress.XtraGrid.GridControl
    Protected WithEvents BslPanelBottom As DevExpress.XtraEditors.PanelControl
    Protected WithEvents BslGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Protected WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnPreview As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnRemove As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnChange As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnPrint As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BslContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAsCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandOrCollapseToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents BslPanelLeft As DevExpress.XtraEditors.PanelControl
    Protected WithEvents BslSplitterLeft As System.Windows.Forms.Splitter
    Protected WithEvents BslPnlMiddle As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents BtnRefresh As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ChkHideDeleted As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TsmReactivateDeletedItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateGridEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
