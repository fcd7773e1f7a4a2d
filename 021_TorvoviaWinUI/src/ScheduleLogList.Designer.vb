<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleLogList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduleLogList))
        Me.ScheduleLogListControl1 = New Torvovia.WinUI.ScheduleLogListControl()
        Me.PnlBottom.SuspendLayout
        Me.PnlOkCancel.SuspendLayout
        CType(Me.ScheduleLogListControl1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 336)
        Me.PnlBottom.Size = New System.Drawing.Size(512, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(331, 0)
        '
        'ScheduleLogListControl1
        '
        Me.ScheduleLogListControl1.AllowCancelThreadedLoad = true
        Me.ScheduleLogListControl1.AllowMultiSelect = false
        Me.ScheduleLogListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ScheduleLogListControl1.AutoRefreshOnFilterChanged = true
        Me.ScheduleLogListControl1.ConfirmDelete = true
        Me.ScheduleLogListControl1.EditOnRecordDoubleClick = true
        Me.ScheduleLogListControl1.EnableAutoDataLoading = true
        Me.ScheduleLogListControl1.FilterGroupText = "List Filters"
        Me.ScheduleLogListControl1.IgnoreObjectEvents = false
        Me.ScheduleLogListControl1.KeyFieldName = ""
        Me.ScheduleLogListControl1.LayoutRegistryKey = Nothing
        Me.ScheduleLogListControl1.LoadingImage = CType(resources.GetObject("ScheduleLogListControl1.LoadingImage"),System.Drawing.Image)
        Me.ScheduleLogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ScheduleLogListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ScheduleLogListControl1.Name = "ScheduleLogListControl1"
        Me.ScheduleLogListControl1.NewRowOnTop = false
        Me.ScheduleLogListControl1.PreserveGridLayoutOnRefresh = true
        Me.ScheduleLogListControl1.ReadOnly = false
        Me.ScheduleLogListControl1.ShowAddButton = true
        Me.ScheduleLogListControl1.ShowAutoFilterRow = true
        Me.ScheduleLogListControl1.ShowDeleteButton = true
        Me.ScheduleLogListControl1.ShowEditButton = true
        Me.ScheduleLogListControl1.ShowExportButton = true
        Me.ScheduleLogListControl1.ShowFilters = true
        Me.ScheduleLogListControl1.ShowGroupByBox = true
        Me.ScheduleLogListControl1.ShowPrintButton = true
        Me.ScheduleLogListControl1.ShowPrintPreviewButton = true
        Me.ScheduleLogListControl1.ShowRecordNavigation = false
        Me.ScheduleLogListControl1.ShowRefreshButton = true
        Me.ScheduleLogListControl1.ShowSaveButton = false
        Me.ScheduleLogListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ScheduleLogListControl1.TabIndex = 0
        Me.ScheduleLogListControl1.UsesDeletedDate = true
        Me.ScheduleLogListControl1.UseThreadedDataLoad = false
        Me.ScheduleLogListControl1.GridEditable = false
        '
        'ScheduleLogList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.ScheduleLogListControl1)
        Me.Name = "ScheduleLogList"
        Me.Text = "Schedule Log List"
        Me.Controls.SetChildIndex(Me.ScheduleLogListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(false)
        Me.PnlOkCancel.ResumeLayout(false)
        CType(Me.ScheduleLogListControl1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents ScheduleLogListControl1 As ScheduleLogListControl


End Class
