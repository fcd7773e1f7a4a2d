<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportCriteriaControlList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportCriteriaControlList))
        Me.ReportCriteriaControlListControl1 = New Torvovia.WinUI.ReportCriteriaControlListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ReportCriteriaControlListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ReportCriteriaControlListControl1
        '
        Me.ReportCriteriaControlListControl1.AllowCancelThreadedLoad = True
        Me.ReportCriteriaControlListControl1.AllowMultiSelect = False
        Me.ReportCriteriaControlListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportCriteriaControlListControl1.AutoRefreshOnFilterChanged = True
        Me.ReportCriteriaControlListControl1.ConfirmDelete = True
        Me.ReportCriteriaControlListControl1.EditOnRecordDoubleClick = True
        Me.ReportCriteriaControlListControl1.EnableAutoDataLoading = True
        Me.ReportCriteriaControlListControl1.FilterGroupText = "List Filters"
        Me.ReportCriteriaControlListControl1.IgnoreObjectEvents = False
        Me.ReportCriteriaControlListControl1.KeyFieldName = ""
        Me.ReportCriteriaControlListControl1.LayoutRegistryKey = Nothing
        Me.ReportCriteriaControlListControl1.LoadingImage = CType(resources.GetObject("ReportCriteriaControlListControl1.LoadingImage"), System.Drawing.Image)
        Me.ReportCriteriaControlListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ReportCriteriaControlListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ReportCriteriaControlListControl1.Name = "ReportCriteriaControlListControl1"
        Me.ReportCriteriaControlListControl1.NewRowOnTop = False
        Me.ReportCriteriaControlListControl1.PreserveGridLayoutOnRefresh = True
        Me.ReportCriteriaControlListControl1.ReadOnly = False
        Me.ReportCriteriaControlListControl1.ShowAddButton = True
        Me.ReportCriteriaControlListControl1.ShowAutoFilterRow = True
        Me.ReportCriteriaControlListControl1.ShowDeleteButton = True
        Me.ReportCriteriaControlListControl1.ShowEditButton = True
        Me.ReportCriteriaControlListControl1.ShowExportButton = True
        Me.ReportCriteriaControlListControl1.ShowFilters = True
        Me.ReportCriteriaControlListControl1.ShowGroupByBox = True
        Me.ReportCriteriaControlListControl1.ShowPrintButton = True
        Me.ReportCriteriaControlListControl1.ShowPrintPreviewButton = True
        Me.ReportCriteriaControlListControl1.ShowRecordNavigation = False
        Me.ReportCriteriaControlListControl1.ShowRefreshButton = True
        Me.ReportCriteriaControlListControl1.ShowSaveButton = False
        Me.ReportCriteriaControlListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ReportCriteriaControlListControl1.TabIndex = 0
        Me.ReportCriteriaControlListControl1.UsesDeletedDate = True
        Me.ReportCriteriaControlListControl1.UseThreadedDataLoad = False
        Me.ReportCriteriaControlListControl1.GridEditable = False
        '
        'ReportCriteriaControlList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.ReportCriteriaControlListControl1)
        Me.Name = "ReportCriteriaControlList"
        Me.Text = "Report Criteria Control List"
        Me.Controls.SetChildIndex(Me.ReportCriteriaControlListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ReportCriteriaControlListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ReportCriteriaControlListControl1 As ReportCriteriaControlListControl
End Class
