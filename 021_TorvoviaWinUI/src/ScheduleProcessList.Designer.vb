<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleProcessList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduleProcessList))
        Me.ScheduleProcessListControl1 = New Torvovia.WinUI.ScheduleProcessListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'ScheduleProcessListControl1
        '
        Me.ScheduleProcessListControl1.AllowCancelThreadedLoad = True
        Me.ScheduleProcessListControl1.AllowMultiSelect = False
        Me.ScheduleProcessListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ScheduleProcessListControl1.AutoRefreshOnFilterChanged = True
        Me.ScheduleProcessListControl1.ConfirmDelete = True
        Me.ScheduleProcessListControl1.EditOnRecordDoubleClick = True
        Me.ScheduleProcessListControl1.EnableAutoDataLoading = True
        Me.ScheduleProcessListControl1.FilterGroupText = "List Filters"
        Me.ScheduleProcessListControl1.IgnoreObjectEvents = False
        Me.ScheduleProcessListControl1.KeyFieldName = ""
        Me.ScheduleProcessListControl1.LayoutRegistryKey = Nothing
        Me.ScheduleProcessListControl1.LoadingImage = CType(resources.GetObject("ScheduleProcessListControl1.LoadingImage"), System.Drawing.Image)
        Me.ScheduleProcessListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ScheduleProcessListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ScheduleProcessListControl1.Name = "ScheduleProcessListControl1"
        Me.ScheduleProcessListControl1.NewRowOnTop = False
        Me.ScheduleProcessListControl1.PreserveGridLayoutOnRefresh = True
        Me.ScheduleProcessListControl1.ReadOnly = False
        Me.ScheduleProcessListControl1.ShowAddButton = True
        Me.ScheduleProcessListControl1.ShowAutoFilterRow = True
        Me.ScheduleProcessListControl1.ShowDeleteButton = True
        Me.ScheduleProcessListControl1.ShowEditButton = True
        Me.ScheduleProcessListControl1.ShowExportButton = True
        Me.ScheduleProcessListControl1.ShowFilters = True
        Me.ScheduleProcessListControl1.ShowGroupByBox = True
        Me.ScheduleProcessListControl1.ShowPrintButton = True
        Me.ScheduleProcessListControl1.ShowPrintPreviewButton = True
        Me.ScheduleProcessListControl1.ShowRecordNavigation = False
        Me.ScheduleProcessListControl1.ShowRefreshButton = True
        Me.ScheduleProcessListControl1.ShowSaveButton = False
        Me.ScheduleProcessListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ScheduleProcessListControl1.TabIndex = 0
        Me.ScheduleProcessListControl1.UsesDeletedDate = True
        Me.ScheduleProcessListControl1.UseThreadedDataLoad = False
        Me.ScheduleProcessListControl1.GridEditable = False
        '
        'ScheduleProcessList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.ScheduleProcessListControl1)
        Me.Name = "ScheduleProcessList"
        Me.Text = "Schedule Process List"
        Me.Controls.SetChildIndex(Me.ScheduleProcessListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ScheduleProcessListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ScheduleProcessListControl1 As Torvovia.WinUI.ScheduleProcessListControl

End Class
