<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserGroupToObjectSecurityGroupList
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
        Me.AppUserGroupToObjectSecurityGroupListControl1 = New Torvovia.WinUI.AppUserGroupToObjectSecurityGroupListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserGroupToObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 441)
        Me.PnlBottom.Size = New System.Drawing.Size(709, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(528, 0)
        '
        'AppUserGroupToObjectSecurityGroupListControl1
        '
        Me.AppUserGroupToObjectSecurityGroupListControl1.AfterSortFocusFirstRow = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AppUserGroupToObjectSecurityGroupListControl1.EnableAutoDataLoading = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.FilterGroupText = "List Filters"
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridEditable = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridLayoutKey = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AppUserGroupToObjectSecurityGroupListControl1.GridUpdateInProgress = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.IgnoreObjectEvents = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.KeyFieldName = ""
        Me.AppUserGroupToObjectSecurityGroupListControl1.LayoutRegistryKey = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.LoadingImage = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserGroupToObjectSecurityGroupListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppUserGroupToObjectSecurityGroupListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AppUserGroupToObjectSecurityGroupListControl1.Name = "AppUserGroupToObjectSecurityGroupListControl1"
        Me.AppUserGroupToObjectSecurityGroupListControl1.NewRowOnTop = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserGroupToObjectSecurityGroupListControl1.ShowGroupByBox = True
        Me.AppUserGroupToObjectSecurityGroupListControl1.Size = New System.Drawing.Size(685, 425)
        Me.AppUserGroupToObjectSecurityGroupListControl1.TabIndex = 0
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTip = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserGroupToObjectSecurityGroupListControl1.ToolTipTitle = Nothing
        Me.AppUserGroupToObjectSecurityGroupListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.AppUserGroupToObjectSecurityGroupListControl1.UsesDeletedDate = False
        Me.AppUserGroupToObjectSecurityGroupListControl1.UseThreadedDataLoad = True
        '
        'AppUserGroupToObjectSecurityGroupList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(709, 478)
        Me.Controls.Add(Me.AppUserGroupToObjectSecurityGroupListControl1)
        Me.Name = "AppUserGroupToObjectSecurityGroupList"
        Me.Text = "App User Group To Object Security Group List"
        Me.Controls.SetChildIndex(Me.AppUserGroupToObjectSecurityGroupListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserGroupToObjectSecurityGroupListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppUserGroupToObjectSecurityGroupListControl1 As AppUserGroupToObjectSecurityGroupListControl
End Class
