<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityGroupList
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
        Me.ObjectSecurityGroupListControl1 = New Torvovia.WinUI.ObjectSecurityGroupListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(744, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(563, 0)
        '
        'ObjectSecurityGroupListControl1
        '
        Me.ObjectSecurityGroupListControl1.AfterSortFocusFirstRow = True
        Me.ObjectSecurityGroupListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjectSecurityGroupListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.ObjectSecurityGroupListControl1.Appearance.Options.UseBackColor = True
        Me.ObjectSecurityGroupListControl1.EnableAutoDataLoading = True
        Me.ObjectSecurityGroupListControl1.FilterGroupText = "List Filters"
        Me.ObjectSecurityGroupListControl1.GridEditable = False
        Me.ObjectSecurityGroupListControl1.GridLayoutKey = Nothing
        Me.ObjectSecurityGroupListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.ObjectSecurityGroupListControl1.GridUpdateInProgress = False
        Me.ObjectSecurityGroupListControl1.IgnoreObjectEvents = False
        Me.ObjectSecurityGroupListControl1.KeyFieldName = ""
        Me.ObjectSecurityGroupListControl1.LayoutRegistryKey = Nothing
        Me.ObjectSecurityGroupListControl1.LoadingImage = Nothing
        Me.ObjectSecurityGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ObjectSecurityGroupListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ObjectSecurityGroupListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.ObjectSecurityGroupListControl1.Name = "ObjectSecurityGroupListControl1"
        Me.ObjectSecurityGroupListControl1.NewRowOnTop = False
        Me.ObjectSecurityGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.ObjectSecurityGroupListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ObjectSecurityGroupListControl1.ShowGroupByBox = False
        Me.ObjectSecurityGroupListControl1.Size = New System.Drawing.Size(720, 457)
        Me.ObjectSecurityGroupListControl1.TabIndex = 0
        Me.ObjectSecurityGroupListControl1.ToolTip = Nothing
        Me.ObjectSecurityGroupListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ObjectSecurityGroupListControl1.ToolTipTitle = Nothing
        Me.ObjectSecurityGroupListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.ObjectSecurityGroupListControl1.UseThreadedDataLoad = True
        '
        'ObjectSecurityGroupList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(744, 512)
        Me.Controls.Add(Me.ObjectSecurityGroupListControl1)
        Me.Name = "ObjectSecurityGroupList"
        Me.Text = "Object Security Group List"
        Me.Controls.SetChildIndex(Me.ObjectSecurityGroupListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents ObjectSecurityGroupListControl1 As Torvovia.WinUI.ObjectSecurityGroupListControl

End Class
