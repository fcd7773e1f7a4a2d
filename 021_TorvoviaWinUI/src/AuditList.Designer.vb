<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditList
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
        Me.AuditListControl1 = New AuditListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AuditListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 525)
        Me.PnlBottom.Size = New System.Drawing.Size(784, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(603, 0)
        '
        'AuditListControl1
        '
        Me.AuditListControl1.AfterSortFocusFirstRow = True
        Me.AuditListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AuditListControl1.EnableAutoDataLoading = True
        Me.AuditListControl1.FilterGroupText = "List Filters"
        Me.AuditListControl1.GridEditable = False
        Me.AuditListControl1.GridLayoutKey = Nothing
        Me.AuditListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AuditListControl1.GridUpdateInProgress = False
        Me.AuditListControl1.IgnoreObjectEvents = False
        Me.AuditListControl1.KeyFieldName = ""
        Me.AuditListControl1.LayoutRegistryKey = Nothing
        Me.AuditListControl1.LoadingImage = Nothing
        Me.AuditListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AuditListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AuditListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AuditListControl1.Name = "AuditListControl1"
        Me.AuditListControl1.NewRowOnTop = False
        Me.AuditListControl1.PreserveGridLayoutOnRefresh = True
        Me.AuditListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AuditListControl1.ShowGroupByBox = True
        Me.AuditListControl1.Size = New System.Drawing.Size(760, 509)
        Me.AuditListControl1.TabIndex = 0
        Me.AuditListControl1.ToolTip = Nothing
        Me.AuditListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AuditListControl1.ToolTipTitle = Nothing
        Me.AuditListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.AuditListControl1.UseThreadedDataLoad = True
        '
        'AuditList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.AuditListControl1)
        Me.Name = "AuditList"
        Me.Text = "Audit List"
        Me.Controls.SetChildIndex(Me.AuditListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AuditListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AuditListControl1 As AuditListControl
End Class
