<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditActionList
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
        Me.AuditActionListControl1 = New AuditActionListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AuditActionListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'AuditActionListControl1
        '
        Me.AuditActionListControl1.AfterSortFocusFirstRow = True
        Me.AuditActionListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AuditActionListControl1.EnableAutoDataLoading = True
        Me.AuditActionListControl1.FilterGroupText = "List Filters"
        Me.AuditActionListControl1.GridEditable = False
        Me.AuditActionListControl1.GridLayoutKey = Nothing
        Me.AuditActionListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AuditActionListControl1.GridUpdateInProgress = False
        Me.AuditActionListControl1.IgnoreObjectEvents = False
        Me.AuditActionListControl1.KeyFieldName = ""
        Me.AuditActionListControl1.LayoutRegistryKey = Nothing
        Me.AuditActionListControl1.LoadingImage = Nothing
        Me.AuditActionListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AuditActionListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AuditActionListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AuditActionListControl1.Name = "AuditActionListControl1"
        Me.AuditActionListControl1.NewRowOnTop = False
        Me.AuditActionListControl1.PreserveGridLayoutOnRefresh = True
        Me.AuditActionListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AuditActionListControl1.ShowGroupByBox = True
        Me.AuditActionListControl1.Size = New System.Drawing.Size(740, 457)
        Me.AuditActionListControl1.TabIndex = 0
        Me.AuditActionListControl1.ToolTip = Nothing
        Me.AuditActionListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AuditActionListControl1.ToolTipTitle = Nothing
        Me.AuditActionListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.AuditActionListControl1.UseThreadedDataLoad = True
        '
        'AuditActionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.AuditActionListControl1)
        Me.Name = "AuditActionList"
        Me.Text = "Audit Action List"
        Me.Controls.SetChildIndex(Me.AuditActionListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AuditActionListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AuditActionListControl1 As AuditActionListControl
End Class
