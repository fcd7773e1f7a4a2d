<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppObjectAuditActionToRecordList
    Inherits BaseForms.BaseListForm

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
        Me.AppObjectAuditActionToRecordListControl1 = New Torvovia.WinUI.AppObjectAuditActionToRecordListControl()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppObjectAuditActionToRecordListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(581, 2)
        '
        'AppObjectAuditActionToRecordListControl1
        '
        Me.AppObjectAuditActionToRecordListControl1.AfterSortFocusFirstRow = True
        Me.AppObjectAuditActionToRecordListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AppObjectAuditActionToRecordListControl1.EnableAutoDataLoading = True
        Me.AppObjectAuditActionToRecordListControl1.FilterGroupText = "List Filters"
        Me.AppObjectAuditActionToRecordListControl1.GridEditable = False
        Me.AppObjectAuditActionToRecordListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppObjectAuditActionToRecordListControl1.GridLayoutKey = Nothing
        Me.AppObjectAuditActionToRecordListControl1.GridUpdateInProgress = False
        Me.AppObjectAuditActionToRecordListControl1.IgnoreObjectEvents = False
        Me.AppObjectAuditActionToRecordListControl1.KeyFieldName = ""
        Me.AppObjectAuditActionToRecordListControl1.LayoutRegistryKey = Nothing
        Me.AppObjectAuditActionToRecordListControl1.LoadingImage = Nothing
        Me.AppObjectAuditActionToRecordListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppObjectAuditActionToRecordListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppObjectAuditActionToRecordListControl1.Name = "AppObjectAuditActionToRecordListControl1"
        Me.AppObjectAuditActionToRecordListControl1.NewRowOnTop = False
        Me.AppObjectAuditActionToRecordListControl1.ObjectChangedEventProcessing = False
        Me.AppObjectAuditActionToRecordListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppObjectAuditActionToRecordListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppObjectAuditActionToRecordListControl1.ShowGroupByBox = True
        Me.AppObjectAuditActionToRecordListControl1.Size = New System.Drawing.Size(740, 457)
        Me.AppObjectAuditActionToRecordListControl1.TabIndex = 0
        Me.AppObjectAuditActionToRecordListControl1.ToolTip = Nothing
        Me.AppObjectAuditActionToRecordListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppObjectAuditActionToRecordListControl1.ToolTipTitle = Nothing
        Me.AppObjectAuditActionToRecordListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.AppObjectAuditActionToRecordListControl1.UsesDeletedDate = False
        '
        'AppObjectAuditActionToRecordList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.AppObjectAuditActionToRecordListControl1)
        Me.Name = "AppObjectAuditActionToRecordList"
        Me.Text = "App Object Audit Action To Record List"
        Me.Controls.SetChildIndex(Me.AppObjectAuditActionToRecordListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppObjectAuditActionToRecordListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppObjectAuditActionToRecordListControl1 As AppObjectAuditActionToRecordListControl
End Class
