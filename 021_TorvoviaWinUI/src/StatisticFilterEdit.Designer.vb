<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticFilterEdit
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
        Me.LblCmbStatisticIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblCmbColumnNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbFilterOperatorId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbFilterOperatorIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LblTxtValueCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbEdValue = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CmbStatisticBaseFilterId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblStatisticName = New DevExpress.XtraEditors.LabelControl()
        Me.DateEditValue = New DevExpress.XtraEditors.DateEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbFilterOperatorId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbEdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbStatisticBaseFilterId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEditValue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEditValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 96)
        Me.PanelControlButtons.Size = New System.Drawing.Size(640, 35)
        Me.PanelControlButtons.TabIndex = 9
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(558, 7)
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(479, 7)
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
        Me.Label1.Location = New System.Drawing.Point(554, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(475, 7)
        '
        'BtnNew
        '
        Me.BtnNew.Location = New System.Drawing.Point(400, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Size = New System.Drawing.Size(92, 27)
        '
        'LblCmbStatisticIdCaption
        '
        Me.LblCmbStatisticIdCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblCmbStatisticIdCaption.Name = "LblCmbStatisticIdCaption"
        Me.LblCmbStatisticIdCaption.Size = New System.Drawing.Size(38, 13)
        Me.LblCmbStatisticIdCaption.TabIndex = 0
        Me.LblCmbStatisticIdCaption.Text = "S&tatistic"
        '
        'LblCmbColumnNameCaption
        '
        Me.LblCmbColumnNameCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblCmbColumnNameCaption.Name = "LblCmbColumnNameCaption"
        Me.LblCmbColumnNameCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblCmbColumnNameCaption.TabIndex = 2
        Me.LblCmbColumnNameCaption.Text = "&Description"
        '
        'CmbFilterOperatorId
        '
        Me.CmbFilterOperatorId.Location = New System.Drawing.Point(230, 57)
        Me.CmbFilterOperatorId.Name = "CmbFilterOperatorId"
        Me.CmbFilterOperatorId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbFilterOperatorId.Properties.NullText = ""
        Me.CmbFilterOperatorId.Size = New System.Drawing.Size(153, 20)
        Me.CmbFilterOperatorId.TabIndex = 5
        '
        'LblCmbFilterOperatorIdCaption
        '
        Me.LblCmbFilterOperatorIdCaption.Location = New System.Drawing.Point(229, 38)
        Me.LblCmbFilterOperatorIdCaption.Name = "LblCmbFilterOperatorIdCaption"
        Me.LblCmbFilterOperatorIdCaption.Size = New System.Drawing.Size(71, 13)
        Me.LblCmbFilterOperatorIdCaption.TabIndex = 4
        Me.LblCmbFilterOperatorIdCaption.Text = "&Filter Operator"
        '
        'LblTxtValueCaption
        '
        Me.LblTxtValueCaption.Location = New System.Drawing.Point(395, 38)
        Me.LblTxtValueCaption.Name = "LblTxtValueCaption"
        Me.LblTxtValueCaption.Size = New System.Drawing.Size(26, 13)
        Me.LblTxtValueCaption.TabIndex = 6
        Me.LblTxtValueCaption.Text = "&Value"
        '
        'CmbEdValue
        '
        Me.CmbEdValue.Location = New System.Drawing.Point(389, 57)
        Me.CmbEdValue.Name = "CmbEdValue"
        Me.CmbEdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbEdValue.Size = New System.Drawing.Size(241, 20)
        Me.CmbEdValue.TabIndex = 7
        '
        'CmbStatisticBaseFilterId
        '
        Me.CmbStatisticBaseFilterId.Location = New System.Drawing.Point(16, 57)
        Me.CmbStatisticBaseFilterId.Name = "CmbStatisticBaseFilterId"
        Me.CmbStatisticBaseFilterId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbStatisticBaseFilterId.Properties.NullText = ""
        Me.CmbStatisticBaseFilterId.Size = New System.Drawing.Size(208, 20)
        Me.CmbStatisticBaseFilterId.TabIndex = 3
        '
        'LblStatisticName
        '
        Me.LblStatisticName.Location = New System.Drawing.Point(61, 12)
        Me.LblStatisticName.Name = "LblStatisticName"
        Me.LblStatisticName.Size = New System.Drawing.Size(90, 13)
        Me.LblStatisticName.TabIndex = 10
        Me.LblStatisticName.Text = "< Statistic Name >"
        '
        'DateEditValue
        '
        Me.DateEditValue.EditValue = Nothing
        Me.DateEditValue.Location = New System.Drawing.Point(389, 12)
        Me.DateEditValue.Name = "DateEditValue"
        Me.DateEditValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DateEditValue.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DateEditValue.Properties.NullDate = "31/12/2099 12:00:00 a.m."
        Me.DateEditValue.Size = New System.Drawing.Size(241, 20)
        Me.DateEditValue.TabIndex = 11
        Me.DateEditValue.Visible = False
        '
        'StatisticFilterEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(640, 131)
        Me.Controls.Add(Me.DateEditValue)
        Me.Controls.Add(Me.LblStatisticName)
        Me.Controls.Add(Me.CmbStatisticBaseFilterId)
        Me.Controls.Add(Me.CmbEdValue)
        Me.Controls.Add(Me.LblCmbStatisticIdCaption)
        Me.Controls.Add(Me.LblCmbColumnNameCaption)
        Me.Controls.Add(Me.CmbFilterOperatorId)
        Me.Controls.Add(Me.LblCmbFilterOperatorIdCaption)
        Me.Controls.Add(Me.LblTxtValueCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "StatisticFilterEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistic Filter - Edit"
        Me.Controls.SetChildIndex(Me.LblTxtValueCaption, 0)
        Me.Controls.SetChildIndex(Me.LblCmbFilterOperatorIdCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbFilterOperatorId, 0)
        Me.Controls.SetChildIndex(Me.LblCmbColumnNameCaption, 0)
        Me.Controls.SetChildIndex(Me.LblCmbStatisticIdCaption, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.CmbEdValue, 0)
        Me.Controls.SetChildIndex(Me.CmbStatisticBaseFilterId, 0)
        Me.Controls.SetChildIndex(Me.LblStatisticName, 0)
        Me.Controls.SetChildIndex(Me.DateEditValue, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbFilterOperatorId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbEdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbStatisticBaseFilterId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEditValue.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEditValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCmbStatisticIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblCmbColumnNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblCmbFilterOperatorIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbFilterOperatorId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtValueCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbEdValue As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CmbStatisticBaseFilterId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblStatisticName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DateEditValue As DevExpress.XtraEditors.DateEdit
End Class
