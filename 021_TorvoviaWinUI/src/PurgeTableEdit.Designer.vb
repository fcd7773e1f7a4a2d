<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurgeTableEdit
    Inherits BaseForms.BaseEditForm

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
        Me.TxtPurgeTableName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtPurgeTableNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtPurgeTablePrimaryKey = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtPurgeTablePrimaryKeyCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbPurgeTableTypeID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbPurgeTableTypeIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TxtSortOrder = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtSortOrderCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPurgeTableName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPurgeTablePrimaryKey.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbPurgeTableTypeID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSortOrder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 527)
        Me.PanelControlButtons.Size = New System.Drawing.Size(784, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(702, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(623, 7)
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
        Me.Label1.Location = New System.Drawing.Point(698, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(619, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(544, 7)
        '
        'TxtPurgeTableName
        '
        Me.TxtPurgeTableName.Location = New System.Drawing.Point(146, 12)
        Me.TxtPurgeTableName.Name = "TxtPurgeTableName"
        Me.TxtPurgeTableName.Properties.MaxLength = 100
        Me.TxtPurgeTableName.Size = New System.Drawing.Size(492, 20)
        Me.TxtPurgeTableName.TabIndex = 1
        '
        'LblTxtPurgeTableNameCaption
        '
        Me.LblTxtPurgeTableNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtPurgeTableNameCaption.Name = "LblTxtPurgeTableNameCaption"
        Me.LblTxtPurgeTableNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtPurgeTableNameCaption.TabIndex = 0
        Me.LblTxtPurgeTableNameCaption.Text = "N&ame"
        '
        'TxtPurgeTablePrimaryKey
        '
        Me.TxtPurgeTablePrimaryKey.Location = New System.Drawing.Point(146, 38)
        Me.TxtPurgeTablePrimaryKey.Name = "TxtPurgeTablePrimaryKey"
        Me.TxtPurgeTablePrimaryKey.Properties.MaxLength = 100
        Me.TxtPurgeTablePrimaryKey.Size = New System.Drawing.Size(492, 20)
        Me.TxtPurgeTablePrimaryKey.TabIndex = 3
        '
        'LblTxtPurgeTablePrimaryKeyCaption
        '
        Me.LblTxtPurgeTablePrimaryKeyCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblTxtPurgeTablePrimaryKeyCaption.Name = "LblTxtPurgeTablePrimaryKeyCaption"
        Me.LblTxtPurgeTablePrimaryKeyCaption.Size = New System.Drawing.Size(57, 13)
        Me.LblTxtPurgeTablePrimaryKeyCaption.TabIndex = 2
        Me.LblTxtPurgeTablePrimaryKeyCaption.Text = "&Primary Key"
        '
        'CmbPurgeTableTypeID
        '
        Me.CmbPurgeTableTypeID.Location = New System.Drawing.Point(146, 64)
        Me.CmbPurgeTableTypeID.Name = "CmbPurgeTableTypeID"
        Me.CmbPurgeTableTypeID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbPurgeTableTypeID.Properties.NullText = ""
        Me.CmbPurgeTableTypeID.Size = New System.Drawing.Size(312, 20)
        Me.CmbPurgeTableTypeID.TabIndex = 5
        '
        'LblCmbPurgeTableTypeIDCaption
        '
        Me.LblCmbPurgeTableTypeIDCaption.Location = New System.Drawing.Point(16, 64)
        Me.LblCmbPurgeTableTypeIDCaption.Name = "LblCmbPurgeTableTypeIDCaption"
        Me.LblCmbPurgeTableTypeIDCaption.Size = New System.Drawing.Size(24, 13)
        Me.LblCmbPurgeTableTypeIDCaption.TabIndex = 4
        Me.LblCmbPurgeTableTypeIDCaption.Text = "&Type"
        '
        'TxtSortOrder
        '
        Me.TxtSortOrder.Location = New System.Drawing.Point(146, 90)
        Me.TxtSortOrder.Name = "TxtSortOrder"
        Me.TxtSortOrder.Properties.Mask.EditMask = "n0"
        Me.TxtSortOrder.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.TxtSortOrder.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.TxtSortOrder.Properties.MaxLength = 8
        Me.TxtSortOrder.Size = New System.Drawing.Size(60, 20)
        Me.TxtSortOrder.TabIndex = 7
        '
        'LblTxtSortOrderCaption
        '
        Me.LblTxtSortOrderCaption.Location = New System.Drawing.Point(16, 90)
        Me.LblTxtSortOrderCaption.Name = "LblTxtSortOrderCaption"
        Me.LblTxtSortOrderCaption.Size = New System.Drawing.Size(51, 13)
        Me.LblTxtSortOrderCaption.TabIndex = 6
        Me.LblTxtSortOrderCaption.Text = "S&ort Order"
        '
        'PurgeTableEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TxtPurgeTableName)
        Me.Controls.Add(Me.LblTxtPurgeTableNameCaption)
        Me.Controls.Add(Me.TxtPurgeTablePrimaryKey)
        Me.Controls.Add(Me.LblTxtPurgeTablePrimaryKeyCaption)
        Me.Controls.Add(Me.CmbPurgeTableTypeID)
        Me.Controls.Add(Me.LblCmbPurgeTableTypeIDCaption)
        Me.Controls.Add(Me.TxtSortOrder)
        Me.Controls.Add(Me.LblTxtSortOrderCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "PurgeTableEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purge Table - Edit"
        Me.Controls.SetChildIndex(Me.LblTxtSortOrderCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtSortOrder, 0)
        Me.Controls.SetChildIndex(Me.LblCmbPurgeTableTypeIDCaption, 0)
        Me.Controls.SetChildIndex(Me.CmbPurgeTableTypeID, 0)
        Me.Controls.SetChildIndex(Me.LblTxtPurgeTablePrimaryKeyCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtPurgeTablePrimaryKey, 0)
        Me.Controls.SetChildIndex(Me.LblTxtPurgeTableNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtPurgeTableName, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPurgeTableName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPurgeTablePrimaryKey.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbPurgeTableTypeID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSortOrder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtPurgeTableNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtPurgeTableName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblTxtPurgeTablePrimaryKeyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtPurgeTablePrimaryKey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblCmbPurgeTableTypeIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbPurgeTableTypeID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblTxtSortOrderCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtSortOrder As DevExpress.XtraEditors.TextEdit
End Class
