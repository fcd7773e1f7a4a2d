<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriberQueryExampleList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubscriberQueryExampleList))
        Me.SubscriberQueryExampleListControl1 = New Torvovia.WinUI.SubscriberQueryExampleListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.SubscriberQueryExampleListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'SubscriberQueryExampleListControl1
        '
        Me.SubscriberQueryExampleListControl1.AllowCancelThreadedLoad = True
        Me.SubscriberQueryExampleListControl1.AllowMultiSelect = False
        Me.SubscriberQueryExampleListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SubscriberQueryExampleListControl1.AutoRefreshOnFilterChanged = True
        Me.SubscriberQueryExampleListControl1.ConfirmDelete = True
        Me.SubscriberQueryExampleListControl1.EditOnRecordDoubleClick = True
        Me.SubscriberQueryExampleListControl1.EnableAutoDataLoading = True
        Me.SubscriberQueryExampleListControl1.FilterGroupText = "List Filters"
        Me.SubscriberQueryExampleListControl1.IgnoreObjectEvents = False
        Me.SubscriberQueryExampleListControl1.KeyFieldName = ""
        Me.SubscriberQueryExampleListControl1.LayoutRegistryKey = Nothing
        Me.SubscriberQueryExampleListControl1.LoadingImage = CType(resources.GetObject("SubscriberQueryExampleListControl1.LoadingImage"), System.Drawing.Image)
        Me.SubscriberQueryExampleListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.SubscriberQueryExampleListControl1.Location = New System.Drawing.Point(12, 12)
        Me.SubscriberQueryExampleListControl1.Name = "SubscriberQueryExampleListControl1"
        Me.SubscriberQueryExampleListControl1.NewRowOnTop = False
        Me.SubscriberQueryExampleListControl1.PreserveGridLayoutOnRefresh = True
        Me.SubscriberQueryExampleListControl1.ReadOnly = False
        Me.SubscriberQueryExampleListControl1.ShowAddButton = True
        Me.SubscriberQueryExampleListControl1.ShowAutoFilterRow = True
        Me.SubscriberQueryExampleListControl1.ShowDeleteButton = True
        Me.SubscriberQueryExampleListControl1.ShowEditButton = True
        Me.SubscriberQueryExampleListControl1.ShowExportButton = True
        Me.SubscriberQueryExampleListControl1.ShowFilters = True
        Me.SubscriberQueryExampleListControl1.ShowGroupByBox = True
        Me.SubscriberQueryExampleListControl1.ShowPrintButton = True
        Me.SubscriberQueryExampleListControl1.ShowPrintPreviewButton = True
        Me.SubscriberQueryExampleListControl1.ShowRecordNavigation = False
        Me.SubscriberQueryExampleListControl1.ShowRefreshButton = True
        Me.SubscriberQueryExampleListControl1.ShowSaveButton = False
        Me.SubscriberQueryExampleListControl1.Size = New System.Drawing.Size(740, 457)
        Me.SubscriberQueryExampleListControl1.TabIndex = 0
        Me.SubscriberQueryExampleListControl1.UsesDeletedDate = True
        Me.SubscriberQueryExampleListControl1.UseThreadedDataLoad = False
        Me.SubscriberQueryExampleListControl1.GridEditable = False
        '
        'SubscriberQueryExampleList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.SubscriberQueryExampleListControl1)
        Me.Name = "SubscriberQueryExampleList"
        Me.Text = "Subscriber Query Example List"
        Me.Controls.SetChildIndex(Me.SubscriberQueryExampleListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.SubscriberQueryExampleListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SubscriberQueryExampleListControl1 As Torvovia.WinUI.SubscriberQueryExampleListControl
End Class
