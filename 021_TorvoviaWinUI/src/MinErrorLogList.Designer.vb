<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MinErrorLogList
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
        Me.ErrorLogListControl1 = New Torvovia.WinUI.MinErrorLogListControl()
        Me.ChkShowPreviewLines = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ErrorLogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkShowPreviewLines.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.ChkShowPreviewLines)
        Me.PnlBottom.Location = New System.Drawing.Point(0, 351)
        Me.PnlBottom.Size = New System.Drawing.Size(749, 37)
        Me.PnlBottom.Controls.SetChildIndex(Me.ChkShowPreviewLines, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.PnlOkCancel, 0)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(566, 2)
        '
        'ErrorLogListControl1
        '
        Me.ErrorLogListControl1.AfterSortFocusFirstRow = True
        Me.ErrorLogListControl1.AllowMultiSelect = True
        Me.ErrorLogListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ErrorLogListControl1.EnableAutoDataLoading = True
        Me.ErrorLogListControl1.FilterGroupText = "List Filters"
        Me.ErrorLogListControl1.GridEditable = False
        Me.ErrorLogListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.ErrorLogListControl1.GridLayoutKey = Nothing
        Me.ErrorLogListControl1.GridShowPreview = False
        Me.ErrorLogListControl1.GridUpdateInProgress = False
        Me.ErrorLogListControl1.IgnoreObjectEvents = False
        Me.ErrorLogListControl1.KeyFieldName = ""
        Me.ErrorLogListControl1.LayoutRegistryKey = Nothing
        Me.ErrorLogListControl1.LoadingImage = Nothing
        Me.ErrorLogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ErrorLogListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ErrorLogListControl1.Name = "ErrorLogListControl1"
        Me.ErrorLogListControl1.NewRowOnTop = False
        Me.ErrorLogListControl1.ObjectChangedEventProcessing = False
        Me.ErrorLogListControl1.PreserveGridLayoutOnRefresh = True
        Me.ErrorLogListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.ErrorLogListControl1.ShowAddButton = False
        Me.ErrorLogListControl1.ShowGroupByBox = True
        Me.ErrorLogListControl1.ShowRecordNavigation = True
        Me.ErrorLogListControl1.Size = New System.Drawing.Size(725, 335)
        Me.ErrorLogListControl1.TabIndex = 0
        Me.ErrorLogListControl1.ToolTip = Nothing
        Me.ErrorLogListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.ErrorLogListControl1.ToolTipTitle = Nothing
        Me.ErrorLogListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.ErrorLogListControl1.UseThreadedDataLoad = True
        '
        'ChkShowPreviewLines
        '
        Me.ChkShowPreviewLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkShowPreviewLines.Location = New System.Drawing.Point(12, 10)
        Me.ChkShowPreviewLines.Name = "ChkShowPreviewLines"
        Me.ChkShowPreviewLines.Properties.Caption = "Show Detail Lines"
        Me.ChkShowPreviewLines.Size = New System.Drawing.Size(124, 20)
        Me.ChkShowPreviewLines.TabIndex = 15
        '
        'MinErrorLogList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(749, 388)
        Me.Controls.Add(Me.ErrorLogListControl1)
        Me.Name = "ErrorLogList"
        Me.Text = "Error Log List"
        Me.Controls.SetChildIndex(Me.ErrorLogListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ErrorLogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkShowPreviewLines.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ErrorLogListControl1 As Torvovia.WinUI.MinErrorLogListControl
    Friend WithEvents ChkShowPreviewLines As DevExpress.XtraEditors.CheckEdit
End Class
