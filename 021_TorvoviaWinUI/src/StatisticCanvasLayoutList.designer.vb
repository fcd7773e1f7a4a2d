<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticCanvasLayoutList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticCanvasLayoutList))
        Me.StatisticCanvasLayoutListControl1 = New StatisticCanvasLayoutListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.StatisticCanvasLayoutListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'StatisticCanvasLayoutListControl1
        '
        Me.StatisticCanvasLayoutListControl1.AllowCancelThreadedLoad = True
        Me.StatisticCanvasLayoutListControl1.AllowMultiSelect = False
        Me.StatisticCanvasLayoutListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatisticCanvasLayoutListControl1.AutoRefreshOnFilterChanged = True
        Me.StatisticCanvasLayoutListControl1.ConfirmDelete = True
        Me.StatisticCanvasLayoutListControl1.EditOnRecordDoubleClick = True
        Me.StatisticCanvasLayoutListControl1.EnableAutoDataLoading = True
        Me.StatisticCanvasLayoutListControl1.FilterGroupText = "List Filters"
        Me.StatisticCanvasLayoutListControl1.IgnoreObjectEvents = False
        Me.StatisticCanvasLayoutListControl1.KeyFieldName = ""
        Me.StatisticCanvasLayoutListControl1.LayoutRegistryKey = Nothing
        Me.StatisticCanvasLayoutListControl1.LoadingImage = CType(resources.GetObject("StatisticCanvasLayoutListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticCanvasLayoutListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticCanvasLayoutListControl1.Location = New System.Drawing.Point(12, 12)
        Me.StatisticCanvasLayoutListControl1.Name = "StatisticCanvasLayoutListControl1"
        Me.StatisticCanvasLayoutListControl1.NewRowOnTop = False
        Me.StatisticCanvasLayoutListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticCanvasLayoutListControl1.ReadOnly = False
        Me.StatisticCanvasLayoutListControl1.ShowAddButton = True
        Me.StatisticCanvasLayoutListControl1.ShowAutoFilterRow = True
        Me.StatisticCanvasLayoutListControl1.ShowDeleteButton = True
        Me.StatisticCanvasLayoutListControl1.ShowEditButton = True
        Me.StatisticCanvasLayoutListControl1.ShowExportButton = True
        Me.StatisticCanvasLayoutListControl1.ShowFilters = True
        Me.StatisticCanvasLayoutListControl1.ShowGroupByBox = True
        Me.StatisticCanvasLayoutListControl1.ShowPrintButton = True
        Me.StatisticCanvasLayoutListControl1.ShowPrintPreviewButton = True
        Me.StatisticCanvasLayoutListControl1.ShowRecordNavigation = False
        Me.StatisticCanvasLayoutListControl1.ShowRefreshButton = True
        Me.StatisticCanvasLayoutListControl1.ShowSaveButton = False
        Me.StatisticCanvasLayoutListControl1.Size = New System.Drawing.Size(740, 457)
        Me.StatisticCanvasLayoutListControl1.TabIndex = 0
        Me.StatisticCanvasLayoutListControl1.UseThreadedDataLoad = False
        Me.StatisticCanvasLayoutListControl1.GridEditable = False
        '
        'StatisticCanvasLayoutList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.StatisticCanvasLayoutListControl1)
        Me.Name = "StatisticCanvasLayoutList"
        Me.Text = "Statistic Canvas Layout List"
        Me.Controls.SetChildIndex(Me.StatisticCanvasLayoutListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.StatisticCanvasLayoutListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatisticCanvasLayoutListControl1 As StatisticCanvasLayoutListControl
End Class
