<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputSubscriptionList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutputSubscriptionList))
        Me.OutputSubscriptionListControl1 = New Torvovia.WinUI.OutputSubscriptionListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.OutputSubscriptionListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'OutputSubscriptionListControl1
        '
        Me.OutputSubscriptionListControl1.AllowCancelThreadedLoad = True
        Me.OutputSubscriptionListControl1.AllowMultiSelect = False
        Me.OutputSubscriptionListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.OutputSubscriptionListControl1.AutoRefreshOnFilterChanged = True
        Me.OutputSubscriptionListControl1.ConfirmDelete = True
        Me.OutputSubscriptionListControl1.EditOnRecordDoubleClick = True
        Me.OutputSubscriptionListControl1.EnableAutoDataLoading = True
        Me.OutputSubscriptionListControl1.FilterGroupText = "List Filters"
        Me.OutputSubscriptionListControl1.IgnoreObjectEvents = False
        Me.OutputSubscriptionListControl1.KeyFieldName = ""
        Me.OutputSubscriptionListControl1.LayoutRegistryKey = Nothing
        Me.OutputSubscriptionListControl1.LoadingImage = CType(resources.GetObject("OutputSubscriptionListControl1.LoadingImage"), System.Drawing.Image)
        Me.OutputSubscriptionListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.OutputSubscriptionListControl1.Location = New System.Drawing.Point(12, 12)
        Me.OutputSubscriptionListControl1.Name = "OutputSubscriptionListControl1"
        Me.OutputSubscriptionListControl1.NewRowOnTop = False
        Me.OutputSubscriptionListControl1.PreserveGridLayoutOnRefresh = True
        Me.OutputSubscriptionListControl1.ReadOnly = False
        Me.OutputSubscriptionListControl1.ShowAddButton = True
        Me.OutputSubscriptionListControl1.ShowAutoFilterRow = True
        Me.OutputSubscriptionListControl1.ShowDeleteButton = True
        Me.OutputSubscriptionListControl1.ShowEditButton = True
        Me.OutputSubscriptionListControl1.ShowExportButton = True
        Me.OutputSubscriptionListControl1.ShowFilters = True
        Me.OutputSubscriptionListControl1.ShowGroupByBox = True
        Me.OutputSubscriptionListControl1.ShowPrintButton = True
        Me.OutputSubscriptionListControl1.ShowPrintPreviewButton = True
        Me.OutputSubscriptionListControl1.ShowRecordNavigation = False
        Me.OutputSubscriptionListControl1.ShowRefreshButton = True
        Me.OutputSubscriptionListControl1.ShowSaveButton = False
        Me.OutputSubscriptionListControl1.Size = New System.Drawing.Size(740, 457)
        Me.OutputSubscriptionListControl1.TabIndex = 0
        Me.OutputSubscriptionListControl1.UsesDeletedDate = True
        Me.OutputSubscriptionListControl1.UseThreadedDataLoad = False
        Me.OutputSubscriptionListControl1.GridEditable = False
        '
        'OutputSubscriptionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.OutputSubscriptionListControl1)
        Me.Name = "OutputSubscriptionList"
        Me.Text = "Output Subscription List"
        Me.Controls.SetChildIndex(Me.OutputSubscriptionListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.OutputSubscriptionListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OutputSubscriptionListControl1 As Torvovia.WinUI.OutputSubscriptionListControl

End Class
