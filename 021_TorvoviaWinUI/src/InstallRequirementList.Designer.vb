<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallRequirementList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstallRequirementList))
        Me.InstallRequirementListControl1 = New Torvovia.WinUI.InstallRequirementListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.InstallRequirementListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'InstallRequirementListControl1
        '
        Me.InstallRequirementListControl1.AllowCancelThreadedLoad = True
        Me.InstallRequirementListControl1.AllowMultiSelect = False
        Me.InstallRequirementListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InstallRequirementListControl1.AutoRefreshOnFilterChanged = True
        Me.InstallRequirementListControl1.ConfirmDelete = True
        Me.InstallRequirementListControl1.EditOnRecordDoubleClick = True
        Me.InstallRequirementListControl1.EnableAutoDataLoading = True
        Me.InstallRequirementListControl1.FilterGroupText = "List Filters"
        Me.InstallRequirementListControl1.IgnoreObjectEvents = False
        Me.InstallRequirementListControl1.KeyFieldName = ""
        Me.InstallRequirementListControl1.LayoutRegistryKey = Nothing
        Me.InstallRequirementListControl1.LoadingImage = CType(resources.GetObject("InstallRequirementListControl1.LoadingImage"), System.Drawing.Image)
        Me.InstallRequirementListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.InstallRequirementListControl1.Location = New System.Drawing.Point(12, 12)
        Me.InstallRequirementListControl1.Name = "InstallRequirementListControl1"
        Me.InstallRequirementListControl1.NewRowOnTop = False
        Me.InstallRequirementListControl1.PreserveGridLayoutOnRefresh = True
        Me.InstallRequirementListControl1.ReadOnly = False
        Me.InstallRequirementListControl1.ShowAddButton = True
        Me.InstallRequirementListControl1.ShowAutoFilterRow = True
        Me.InstallRequirementListControl1.ShowDeleteButton = True
        Me.InstallRequirementListControl1.ShowEditButton = True
        Me.InstallRequirementListControl1.ShowExportButton = True
        Me.InstallRequirementListControl1.ShowFilters = True
        Me.InstallRequirementListControl1.ShowGroupByBox = True
        Me.InstallRequirementListControl1.ShowPrintButton = True
        Me.InstallRequirementListControl1.ShowPrintPreviewButton = True
        Me.InstallRequirementListControl1.ShowRecordNavigation = False
        Me.InstallRequirementListControl1.ShowRefreshButton = True
        Me.InstallRequirementListControl1.ShowSaveButton = False
        Me.InstallRequirementListControl1.Size = New System.Drawing.Size(740, 457)
        Me.InstallRequirementListControl1.TabIndex = 0
        Me.InstallRequirementListControl1.UsesDeletedDate = True
        Me.InstallRequirementListControl1.UseThreadedDataLoad = False
        Me.InstallRequirementListControl1.GridEditable = False
        '
        'InstallRequirementList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.InstallRequirementListControl1)
        Me.Name = "InstallRequirementList"
        Me.Text = "Install Requirement List"
        Me.Controls.SetChildIndex(Me.InstallRequirementListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.InstallRequirementListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents InstallRequirementListControl1 As InstallRequirementListControl
End Class
