<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseFindForm
    Inherits BaseForms.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseFindForm))
        Me.SearchControl = New DevExpress.XtraEditors.SearchControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.ceHighlightColour = New DevExpress.XtraEditors.ColorEdit()
        Me.LabelControl189 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl190 = New DevExpress.XtraEditors.LabelControl()
        Me.nudMinimumSearchLength = New System.Windows.Forms.NumericUpDown()
        CType(Me.SearchControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.ceHighlightColour.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMinimumSearchLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SearchControl
        '
        Me.SearchControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchControl.Location = New System.Drawing.Point(76, 12)
        Me.SearchControl.Name = "SearchControl"
        Me.SearchControl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Repository.ClearButton(), New DevExpress.XtraEditors.Repository.SearchButton()})
        Me.SearchControl.Size = New System.Drawing.Size(216, 20)
        Me.SearchControl.TabIndex = 0
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 15)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(35, 13)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "Criteria"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.btnClose)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 116)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(304, 32)
        Me.PanelControl1.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ImageOptions.Image = CType(resources.GetObject("btnClose.ImageOptions.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(217, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        '
        'ceHighlightColour
        '
        Me.ceHighlightColour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ceHighlightColour.EditValue = System.Drawing.Color.Empty
        Me.ceHighlightColour.Location = New System.Drawing.Point(144, 85)
        Me.ceHighlightColour.Name = "ceHighlightColour"
        Me.ceHighlightColour.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ceHighlightColour.Size = New System.Drawing.Size(148, 20)
        Me.ceHighlightColour.TabIndex = 357
        '
        'LabelControl189
        '
        Me.LabelControl189.Location = New System.Drawing.Point(12, 88)
        Me.LabelControl189.Name = "LabelControl189"
        Me.LabelControl189.Size = New System.Drawing.Size(75, 13)
        Me.LabelControl189.TabIndex = 356
        Me.LabelControl189.Text = "Highlight Colour"
        '
        'LabelControl190
        '
        Me.LabelControl190.Location = New System.Drawing.Point(12, 54)
        Me.LabelControl190.Name = "LabelControl190"
        Me.LabelControl190.Size = New System.Drawing.Size(112, 13)
        Me.LabelControl190.TabIndex = 355
        Me.LabelControl190.Text = "Minimum Search Length"
        '
        'nudMinimumSearchLength
        '
        Me.nudMinimumSearchLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudMinimumSearchLength.Location = New System.Drawing.Point(144, 52)
        Me.nudMinimumSearchLength.Name = "nudMinimumSearchLength"
        Me.nudMinimumSearchLength.Size = New System.Drawing.Size(148, 21)
        Me.nudMinimumSearchLength.TabIndex = 354
        '
        'BaseFindForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 148)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.SearchControl)
        Me.Controls.Add(Me.ceHighlightColour)
        Me.Controls.Add(Me.LabelControl189)
        Me.Controls.Add(Me.LabelControl190)
        Me.Controls.Add(Me.nudMinimumSearchLength)
        Me.MinimumSize = New System.Drawing.Size(306, 130)
        Me.Name = "BaseFindForm"
        Me.Text = "BaseFindForm"
        CType(Me.SearchControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.ceHighlightColour.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMinimumSearchLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SearchControl As DevExpress.XtraEditors.SearchControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ceHighlightColour As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents LabelControl189 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl190 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents nudMinimumSearchLength As System.Windows.Forms.NumericUpDown
End Class
