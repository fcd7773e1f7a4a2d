<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailBacklogList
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailBacklogList))
    Me.EmailBacklogListControl1 = New Torvovia.WinUI.EmailBacklogListControl()
    Me.PnlBottom.SuspendLayout()
    Me.PnlOkCancel.SuspendLayout()
    CType(Me.EmailBacklogListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
    'EmailBacklogListControl1
    '
    Me.EmailBacklogListControl1.AllowCancelThreadedLoad = True
    Me.EmailBacklogListControl1.AllowMultiSelect = False
    Me.EmailBacklogListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.EmailBacklogListControl1.AutoRefreshOnFilterChanged = True
    Me.EmailBacklogListControl1.ConfirmDelete = True
    Me.EmailBacklogListControl1.EditOnRecordDoubleClick = True
    Me.EmailBacklogListControl1.EnableAutoDataLoading = True
    Me.EmailBacklogListControl1.FilterGroupText = "List Filters"
    Me.EmailBacklogListControl1.IgnoreObjectEvents = False
    Me.EmailBacklogListControl1.KeyFieldName = ""
    Me.EmailBacklogListControl1.LayoutRegistryKey = Nothing
    Me.EmailBacklogListControl1.LoadingImage = CType(resources.GetObject("EmailBacklogListControl1.LoadingImage"), System.Drawing.Image)
    Me.EmailBacklogListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
    Me.EmailBacklogListControl1.Location = New System.Drawing.Point(12, 12)
    Me.EmailBacklogListControl1.Name = "EmailBacklogListControl1"
    Me.EmailBacklogListControl1.NewRowOnTop = False
    Me.EmailBacklogListControl1.PreserveGridLayoutOnRefresh = True
    Me.EmailBacklogListControl1.ReadOnly = False
    Me.EmailBacklogListControl1.ShowAddButton = True
    Me.EmailBacklogListControl1.ShowAutoFilterRow = True
    Me.EmailBacklogListControl1.ShowDeleteButton = True
    Me.EmailBacklogListControl1.ShowEditButton = True
    Me.EmailBacklogListControl1.ShowExportButton = True
    Me.EmailBacklogListControl1.ShowFilters = True
    Me.EmailBacklogListControl1.ShowGroupByBox = True
    Me.EmailBacklogListControl1.ShowPrintButton = True
    Me.EmailBacklogListControl1.ShowPrintPreviewButton = True
    Me.EmailBacklogListControl1.ShowRecordNavigation = False
    Me.EmailBacklogListControl1.ShowRefreshButton = True
    Me.EmailBacklogListControl1.ShowSaveButton = False
    Me.EmailBacklogListControl1.Size = New System.Drawing.Size(740, 457)
    Me.EmailBacklogListControl1.TabIndex = 0
    Me.EmailBacklogListControl1.UsesDeletedDate = True
    Me.EmailBacklogListControl1.UseThreadedDataLoad = False
    Me.EmailBacklogListControl1.GridEditable = False
    '
    'EmailBacklogList
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.Size = New System.Drawing.Size(780, 550)
    Me.Controls.Add(Me.EmailBacklogListControl1)
    Me.Name = "EmailBacklogList"
    Me.Text = "Email Backlog List"
    Me.Controls.SetChildIndex(Me.EmailBacklogListControl1, 0)
    Me.Controls.SetChildIndex(Me.PnlBottom, 0)
    Me.PnlBottom.ResumeLayout(False)
    Me.PnlOkCancel.ResumeLayout(False)
    CType(Me.EmailBacklogListControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents EmailBacklogListControl1 As Torvovia.WinUI.EmailBacklogListControl
End Class
