<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticBaseFilterList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    Friend WithEvents StatisticBaseFilterListControl1 As Torvovia.WinUI.StatisticBaseFilterListControl
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticBaseFilterList))
        Me.StatisticBaseFilterListControl1 = New Torvovia.WinUI.StatisticBaseFilterListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.StatisticBaseFilterListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'StatisticBaseFilterListControl1
        '
        Me.StatisticBaseFilterListControl1.AllowCancelThreadedLoad = True
        Me.StatisticBaseFilterListControl1.AllowMultiSelect = False
        Me.StatisticBaseFilterListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatisticBaseFilterListControl1.AutoRefreshOnFilterChanged = True
        Me.StatisticBaseFilterListControl1.ConfirmDelete = True
        Me.StatisticBaseFilterListControl1.EditOnRecordDoubleClick = True
        Me.StatisticBaseFilterListControl1.EnableAutoDataLoading = True
        Me.StatisticBaseFilterListControl1.FilterGroupText = "List Filters"
        Me.StatisticBaseFilterListControl1.IgnoreObjectEvents = False
        Me.StatisticBaseFilterListControl1.KeyFieldName = ""
        Me.StatisticBaseFilterListControl1.LayoutRegistryKey = Nothing
        Me.StatisticBaseFilterListControl1.LoadingImage = CType(resources.GetObject("StatisticBaseFilterListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticBaseFilterListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticBaseFilterListControl1.Location = New System.Drawing.Point(12, 12)
        Me.StatisticBaseFilterListControl1.Name = "StatisticBaseFilterListControl1"
        Me.StatisticBaseFilterListControl1.NewRowOnTop = False
        Me.StatisticBaseFilterListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticBaseFilterListControl1.ReadOnly = False
        Me.StatisticBaseFilterListControl1.ShowAddButton = True
        Me.StatisticBaseFilterListControl1.ShowAutoFilterRow = True
        Me.StatisticBaseFilterListControl1.ShowDeleteButton = True
        Me.StatisticBaseFilterListControl1.ShowEditButton = True
        Me.StatisticBaseFilterListControl1.ShowExportButton = True
        Me.StatisticBaseFilterListControl1.ShowFilters = True
        Me.StatisticBaseFilterListControl1.ShowGroupByBox = True
        Me.StatisticBaseFilterListControl1.ShowPrintButton = True
        Me.StatisticBaseFilterListControl1.ShowPrintPreviewButton = True
        Me.StatisticBaseFilterListControl1.ShowRecordNavigation = False
        Me.StatisticBaseFilterListControl1.ShowRefreshButton = True
        Me.StatisticBaseFilterListControl1.ShowSaveButton = False
        Me.StatisticBaseFilterListControl1.Size = New System.Drawing.Size(740, 457)
        Me.StatisticBaseFilterListControl1.TabIndex = 0
        Me.StatisticBaseFilterListControl1.UsesDeletedDate = True
        Me.StatisticBaseFilterListControl1.UseThreadedDataLoad = False
        Me.StatisticBaseFilterListControl1.GridEditable = False
        '
        'StatisticBaseFilterList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.StatisticBaseFilterListControl1)
        Me.Name = "StatisticBaseFilterList"
        Me.Text = "Statistic Base Filter List"
        Me.Controls.SetChildIndex(Me.StatisticBaseFilterListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.StatisticBaseFilterListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
