<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserList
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
        Me.AppUserListControl1 = New Torvovia.WinUI.AppUserListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(583, 0)
        '
        'AppUserListControl1
        '
        Me.AppUserListControl1.AfterSortFocusFirstRow = True
        Me.AppUserListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AppUserListControl1.EnableAutoDataLoading = True
        Me.AppUserListControl1.FilterGroupText = "List Filters"
        Me.AppUserListControl1.GridEditable = False
        Me.AppUserListControl1.GridLayoutKey = Nothing
        Me.AppUserListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AppUserListControl1.GridUpdateInProgress = False
        Me.AppUserListControl1.IgnoreObjectEvents = False
        Me.AppUserListControl1.KeyFieldName = ""
        Me.AppUserListControl1.LayoutRegistryKey = Nothing
        Me.AppUserListControl1.LoadingImage = Nothing
        Me.AppUserListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppUserListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AppUserListControl1.Name = "AppUserListControl1"
        Me.AppUserListControl1.NewRowOnTop = False
        Me.AppUserListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserListControl1.ShowGroupByBox = True
        Me.AppUserListControl1.Size = New System.Drawing.Size(740, 457)
        Me.AppUserListControl1.TabIndex = 0
        Me.AppUserListControl1.ToolTip = Nothing
        Me.AppUserListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserListControl1.ToolTipTitle = Nothing
        Me.AppUserListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'AppUserList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.AppUserListControl1)
        Me.Name = "AppUserList"
        Me.Text = "App User List"
        Me.Controls.SetChildIndex(Me.AppUserListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AppUserListControl1 As AppUserListControl
End Class
