<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticCanvasLayoutToPanelEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticCanvasLayoutToPanelEdit))
        Me.TxtPanelName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtPanelNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbStatisticCanvasLayoutId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbStatisticCanvasLayoutIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.ChkPinned = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPanelName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticCanvasLayoutId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkPinned.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'LblTxtPanelNameCaption
        '
        Me.LblTxtPanelNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtPanelNameCaption.Name = "LblTxtPanelNameCaption"
        Me.LblTxtPanelNameCaption.Size = New System.Drawing.Size(119, 23)
        Me.LblTxtPanelNameCaption.TabIndex = 0
        Me.LblTxtPanelNameCaption.Text = "&Panel Name"
        '
        'TxtPanelName
        '
        Me.TxtPanelName.Location = New System.Drawing.Point(151, 12)
        Me.TxtPanelName.Name = "TxtPanelName"
        Me.TxtPanelName.Size = New System.Drawing.Size(333, 20)
        Me.TxtPanelName.TabIndex = 1
        Me.TxtPanelName.Properties.MaxLength = 50
        '
        'LblCmbStatisticIdCaption
        '
        Me.LblCmbStatisticIdCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblCmbStatisticIdCaption.Name = "LblCmbStatisticIdCaption"
        Me.LblCmbStatisticIdCaption.Size = New System.Drawing.Size(119, 23)
        Me.LblCmbStatisticIdCaption.TabIndex = 2
        Me.LblCmbStatisticIdCaption.Text = "S&tatistic"
        '
        'CmbStatisticId
        '
        Me.CmbStatisticId.Location = New System.Drawing.Point(151, 38)
        Me.CmbStatisticId.Name = "CmbStatisticId"
        Me.CmbStatisticId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticId.Properties.NullText = ""
        Me.CmbStatisticId.Size = New System.Drawing.Size(530, 21)
        Me.CmbStatisticId.TabIndex = 3
        Me.CmbStatisticId.Text = ""
        '
        'LblCmbStatisticCanvasLayoutIdCaption
        '
        Me.LblCmbStatisticCanvasLayoutIdCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblCmbStatisticCanvasLayoutIdCaption.Name = "LblCmbStatisticCanvasLayoutIdCaption"
        Me.LblCmbStatisticCanvasLayoutIdCaption.Size = New System.Drawing.Size(119, 23)
        Me.LblCmbStatisticCanvasLayoutIdCaption.TabIndex = 4
        Me.LblCmbStatisticCanvasLayoutIdCaption.Text = "St&atistic Canvas Layout"
        '
        'CmbStatisticCanvasLayoutId
        '
        Me.CmbStatisticCanvasLayoutId.Location = New System.Drawing.Point(151, 64)
        Me.CmbStatisticCanvasLayoutId.Name = "CmbStatisticCanvasLayoutId"
        Me.CmbStatisticCanvasLayoutId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticCanvasLayoutId.Properties.NullText = ""
        Me.CmbStatisticCanvasLayoutId.Size = New System.Drawing.Size(160, 21)
        Me.CmbStatisticCanvasLayoutId.TabIndex = 5
        Me.CmbStatisticCanvasLayoutId.Text = ""
        '
        'ChkPinned
        '
        Me.ChkPinned.Location = New System.Drawing.Point(16, 90)
        Me.ChkPinned.Name = "ChkPinned"
        Me.ChkPinned.Size = New System.Drawing.Size(55, 24)
        Me.ChkPinned.TabIndex = 6
        Me.ChkPinned.Text = "Pinned"
        '
        'StatisticCanvasLayoutToPanelEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(697, 150)
        Me.Controls.Add(Me.TxtPanelName)
        Me.Controls.Add(Me.LblTxtPanelNameCaption)
        Me.Controls.Add(Me.CmbStatisticId)
        Me.Controls.Add(Me.LblCmbStatisticIdCaption)
        Me.Controls.Add(Me.CmbStatisticCanvasLayoutId)
        Me.Controls.Add(Me.LblCmbStatisticCanvasLayoutIdCaption)
        Me.Controls.Add(Me.ChkPinned)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "StatisticCanvasLayoutToPanelEdit"
        Me.ShowRecordNavigation = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistic Canvas Layout To Panel - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPanelName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticCanvasLayoutId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkPinned.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtPanelNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtPanelName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblCmbStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbStatisticCanvasLayoutIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbStatisticCanvasLayoutId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ChkPinned As DevExpress.XtraEditors.CheckEdit
End Class
