<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportCriteriaControlFilterArgumentList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportCriteriaControlFilterArgumentList))
        Me.ReportCriteriaControlFilterArgumentListControl1 = New Torvovia.WinUI.ReportCriteriaControlFilterArgumentListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ReportCriteriaControlFilterArgumentListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ReportCriteriaControlFilterArgumentListControl1
        '
        Me.ReportCriteriaControlFilterArgumentListControl1.AllowCancelThreadedLoad = True
        Me.ReportCriteriaControlFilterArgumentListControl1.AllowMultiSelect = False
        Me.ReportCriteriaControlFilterArgumentListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportCriteriaControlFilterArgumentListControl1.AutoRefreshOnFilterChanged = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ConfirmDelete = True
        Me.ReportCriteriaControlFilterArgumentListControl1.EditOnRecordDoubleClick = True
        Me.ReportCriteriaControlFilterArgumentListControl1.EnableAutoDataLoading = True
        Me.ReportCriteriaControlFilterArgumentListControl1.FilterGroupText = "List Filters"
        Me.ReportCriteriaControlFilterArgumentListControl1.IgnoreObjectEvents = False
        Me.ReportCriteriaControlFilterArgumentListControl1.KeyFieldName = ""
        Me.ReportCriteriaControlFilterArgumentListControl1.LayoutRegistryKey = Nothing
        Me.ReportCriteriaControlFilterArgumentListControl1.LoadingImage = CType(resources.GetObject("ReportCriteriaControlFilterArgumentListControl1.LoadingImage"), System.Drawing.Image)
        Me.ReportCriteriaControlFilterArgumentListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ReportCriteriaControlFilterArgumentListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ReportCriteriaControlFilterArgumentListControl1.Name = "ReportCriteriaControlFilterArgumentListControl1"
        Me.ReportCriteriaControlFilterArgumentListControl1.NewRowOnTop = False
        Me.ReportCriteriaControlFilterArgumentListControl1.PreserveGridLayoutOnRefresh = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ReadOnly = False
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowAddButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowAutoFilterRow = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowDeleteButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowEditButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowExportButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowFilters = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowGroupByBox = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowPrintButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowPrintPreviewButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowRecordNavigation = False
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowRefreshButton = True
        Me.ReportCriteriaControlFilterArgumentListControl1.ShowSaveButton = False
        Me.ReportCriteriaControlFilterArgumentListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ReportCriteriaControlFilterArgumentListControl1.TabIndex = 0
        Me.ReportCriteriaControlFilterArgumentListControl1.UsesDeletedDate = True
        Me.ReportCriteriaControlFilterArgumentListControl1.UseThreadedDataLoad = False
        Me.ReportCriteriaControlFilterArgumentListControl1.GridEditable = False
        '
        'ReportCriteriaControlFilterArgumentList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.ReportCriteriaControlFilterArgumentListControl1)
        Me.Name = "ReportCriteriaControlFilterArgumentList"
        Me.Text = "Report Criteria Control Filter Argument List"
        Me.Controls.SetChildIndex(Me.ReportCriteriaControlFilterArgumentListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ReportCriteriaControlFilterArgumentListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ReportCriteriaControlFilterArgumentListControl1 As ReportCriteriaControlFilterArgumentListControl
End Class
