<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatisticList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatisticList))
        Me.StatisticListControl1 = New Torvovia.WinUI.StatisticListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.StatisticListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'StatisticListControl1
        '
        Me.StatisticListControl1.AllowCancelThreadedLoad = True
        Me.StatisticListControl1.AllowMultiSelect = False
        Me.StatisticListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatisticListControl1.AutoRefreshOnFilterChanged = True
        Me.StatisticListControl1.ConfirmDelete = True
        Me.StatisticListControl1.EditOnRecordDoubleClick = True
        Me.StatisticListControl1.EnableAutoDataLoading = True
        Me.StatisticListControl1.FilterGroupText = "List Filters"
        Me.StatisticListControl1.IgnoreObjectEvents = False
        Me.StatisticListControl1.KeyFieldName = ""
        Me.StatisticListControl1.LayoutRegistryKey = Nothing
        Me.StatisticListControl1.LoadingImage = CType(resources.GetObject("StatisticListControl1.LoadingImage"), System.Drawing.Image)
        Me.StatisticListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.StatisticListControl1.Location = New System.Drawing.Point(12, 12)
        Me.StatisticListControl1.Name = "StatisticListControl1"
        Me.StatisticListControl1.NewRowOnTop = False
        Me.StatisticListControl1.PreserveGridLayoutOnRefresh = True
        Me.StatisticListControl1.ReadOnly = False
        Me.StatisticListControl1.ShowAddButton = True
        Me.StatisticListControl1.ShowAutoFilterRow = True
        Me.StatisticListControl1.ShowDeleteButton = True
        Me.StatisticListControl1.ShowEditButton = True
        Me.StatisticListControl1.ShowExportButton = True
        Me.StatisticListControl1.ShowFilters = True
        Me.StatisticListControl1.ShowGroupByBox = True
        Me.StatisticListControl1.ShowPrintButton = True
        Me.StatisticListControl1.ShowPrintPreviewButton = True
        Me.StatisticListControl1.ShowRecordNavigation = False
        Me.StatisticListControl1.ShowRefreshButton = True
        Me.StatisticListControl1.ShowSaveButton = False
        Me.StatisticListControl1.Size = New System.Drawing.Size(589, 335)
        Me.StatisticListControl1.TabIndex = 0
        Me.StatisticListControl1.UseThreadedDataLoad = False
        Me.StatisticListControl1.GridEditable = False
        '
        'StatisticList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(613, 388)
        Me.Controls.Add(Me.StatisticListControl1)
        Me.Name = "StatisticList"
        Me.Text = "Statistic List"
        Me.Controls.SetChildIndex(Me.StatisticListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.StatisticListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StatisticListControl1 As Torvovia.WinUI.StatisticListControl
End Class
