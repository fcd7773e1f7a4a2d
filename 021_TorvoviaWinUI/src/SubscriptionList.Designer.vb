<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriptionList
    Inherits BaseForms.BaseListForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubscriptionList))
        Me.SubscriptionListControl1 = New Torvovia.WinUI.SubscriptionListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.SubscriptionListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'SubscriptionListControl1
        '
        Me.SubscriptionListControl1.AllowCancelThreadedLoad = True
        Me.SubscriptionListControl1.AllowMultiSelect = False
        Me.SubscriptionListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SubscriptionListControl1.AutoRefreshOnFilterChanged = True
        Me.SubscriptionListControl1.ConfirmDelete = True
        Me.SubscriptionListControl1.EditOnRecordDoubleClick = True
        Me.SubscriptionListControl1.EnableAutoDataLoading = True
        Me.SubscriptionListControl1.FilterGroupText = "List Filters"
        Me.SubscriptionListControl1.IgnoreObjectEvents = False
        Me.SubscriptionListControl1.KeyFieldName = ""
        Me.SubscriptionListControl1.LayoutRegistryKey = Nothing
        Me.SubscriptionListControl1.LoadingImage = CType(resources.GetObject("SubscriptionListControl1.LoadingImage"), System.Drawing.Image)
        Me.SubscriptionListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.SubscriptionListControl1.Location = New System.Drawing.Point(12, 12)
        Me.SubscriptionListControl1.Name = "SubscriptionListControl1"
        Me.SubscriptionListControl1.NewRowOnTop = False
        Me.SubscriptionListControl1.PreserveGridLayoutOnRefresh = True
        Me.SubscriptionListControl1.ReadOnly = False
        Me.SubscriptionListControl1.ShowAddButton = True
        Me.SubscriptionListControl1.ShowAutoFilterRow = True
        Me.SubscriptionListControl1.ShowDeleteButton = True
        Me.SubscriptionListControl1.ShowEditButton = True
        Me.SubscriptionListControl1.ShowExportButton = True
        Me.SubscriptionListControl1.ShowFilters = True
        Me.SubscriptionListControl1.ShowGroupByBox = True
        Me.SubscriptionListControl1.ShowPrintButton = True
        Me.SubscriptionListControl1.ShowPrintPreviewButton = True
        Me.SubscriptionListControl1.ShowRecordNavigation = False
        Me.SubscriptionListControl1.ShowRefreshButton = True
        Me.SubscriptionListControl1.ShowSaveButton = False
        Me.SubscriptionListControl1.Size = New System.Drawing.Size(740, 457)
        Me.SubscriptionListControl1.TabIndex = 0
        Me.SubscriptionListControl1.UsesDeletedDate = True
        Me.SubscriptionListControl1.UseThreadedDataLoad = False
        Me.SubscriptionListControl1.GridEditable = False
        '
        'SubscriptionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.SubscriptionListControl1)
        Me.Name = "SubscriptionList"
        Me.Text = "Subscription List"
        Me.Controls.SetChildIndex(Me.SubscriptionListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.SubscriptionListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents SubscriptionListControl1 As Torvovia.WinUI.SubscriptionListControl
End Class
