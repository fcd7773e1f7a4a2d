<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticFilterList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticFilterList))
        Me.StatisticFilterListControl1 = New Torvovia.WinUI.StatisticFilterListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.StatisticFilterListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'StatisticFilterListControl1
        '
        Me.StatisticFilterListControl1.AllowCancelThreadedLoad = True
        Me.StatisticFilterListControl1.AllowMultiSelect = False
        Me.StatisticFilterListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatisticFilterListControl1.AutoRefreshOnFilterChanged = True
        Me.StatisticFilterListControl1.ConfirmDelete = True
        Me.StatisticFilterListControl1.EditOnRecordDoubleClick = True
        Me.StatisticFilterListControl1.EnableAutoDataLoading = True
        Me.StatisticFilterListControl1.FilterGroupText = "List Filters"
        Me.StatisticFilterListControl1.IgnoreObjectEvents = False
        Me.StatisticFilterListControl1.KeyFieldName = ""
        Me.StatisticFilterListControl1.LayoutRegistryKey = Nothing
        Me.StatisticFilterListControl1.LoadingImage = CType(resources.GetObject("StatisticFilterListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticFilterListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticFilterListControl1.Location = New System.Drawing.Point(12, 12)
        Me.StatisticFilterListControl1.Name = "StatisticFilterListControl1"
        Me.StatisticFilterListControl1.NewRowOnTop = False
        Me.StatisticFilterListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticFilterListControl1.ReadOnly = False
        Me.StatisticFilterListControl1.ShowAddButton = True
        Me.StatisticFilterListControl1.ShowAutoFilterRow = True
        Me.StatisticFilterListControl1.ShowDeleteButton = True
        Me.StatisticFilterListControl1.ShowEditButton = True
        Me.StatisticFilterListControl1.ShowExportButton = True
        Me.StatisticFilterListControl1.ShowFilters = True
        Me.StatisticFilterListControl1.ShowGroupByBox = True
        Me.StatisticFilterListControl1.ShowPrintButton = True
        Me.StatisticFilterListControl1.ShowPrintPreviewButton = True
        Me.StatisticFilterListControl1.ShowRecordNavigation = False
        Me.StatisticFilterListControl1.ShowRefreshButton = True
        Me.StatisticFilterListControl1.ShowSaveButton = False
        Me.StatisticFilterListControl1.Size = New System.Drawing.Size(740, 457)
        Me.StatisticFilterListControl1.TabIndex = 0
        Me.StatisticFilterListControl1.UsesDeletedDate = True
        Me.StatisticFilterListControl1.UseThreadedDataLoad = False
        Me.StatisticFilterListControl1.GridEditable = False
        '
        'StatisticFilterList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.StatisticFilterListControl1)
        Me.Name = "StatisticFilterList"
        Me.Text = "Statistic Filter List"
        Me.Controls.SetChildIndex(Me.StatisticFilterListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.StatisticFilterListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StatisticFilterListControl1 As Torvovia.WinUI.StatisticFilterListControl
End Class
