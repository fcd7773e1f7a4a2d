<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityList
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
        Me.ObjectSecurityListControl1 = New Torvovia.WinUI.ObjectSecurityListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ObjectSecurityListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ObjectSecurityListControl1
        '
        Me.ObjectSecurityListControl1.AfterSortFocusFirstRow = True
        Me.ObjectSecurityListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjectSecurityListControl1.EnableAutoDataLoading = True
        Me.ObjectSecurityListControl1.FilterGroupText = "List Filters"
        Me.ObjectSecurityListControl1.GridEditable = False
        Me.ObjectSecurityListControl1.GridLayoutKey = Nothing
        Me.ObjectSecurityListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.ObjectSecurityListControl1.GridUpdateInProgress = False
        Me.ObjectSecurityListControl1.IgnoreObjectEvents = False
        Me.ObjectSecurityListControl1.KeyFieldName = ""
        Me.ObjectSecurityListControl1.LayoutRegistryKey = Nothing
        Me.ObjectSecurityListControl1.LoadingImage = Nothing
        Me.ObjectSecurityListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ObjectSecurityListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ObjectSecurityListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.ObjectSecurityListControl1.Name = "ObjectSecurityListControl1"
        Me.ObjectSecurityListControl1.NewRowOnTop = False
        Me.ObjectSecurityListControl1.PreserveGridLayoutOnRefresh = True
        Me.ObjectSecurityListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ObjectSecurityListControl1.ShowGroupByBox = True
        Me.ObjectSecurityListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ObjectSecurityListControl1.TabIndex = 0
        Me.ObjectSecurityListControl1.ToolTip = Nothing
        Me.ObjectSecurityListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ObjectSecurityListControl1.ToolTipTitle = Nothing
        Me.ObjectSecurityListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.ObjectSecurityListControl1.UseThreadedDataLoad = True
        '
        'ObjectSecurityList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.ObjectSecurityListControl1)
        Me.Name = "ObjectSecurityList"
        Me.Text = "Object Security List"
        Me.Controls.SetChildIndex(Me.ObjectSecurityListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ObjectSecurityListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents ObjectSecurityListControl1 As Torvovia.WinUI.ObjectSecurityListControl

End Class
