<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserRegistryList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppUserRegistryList))
        Me.AppUserRegistryListControl1 = New Torvovia.WinUI.AppUserRegistryListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserRegistryListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'AppUserRegistryListControl1
        '
        Me.AppUserRegistryListControl1.AllowCancelThreadedLoad = True
        Me.AppUserRegistryListControl1.AllowMultiSelect = False
        Me.AppUserRegistryListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppUserRegistryListControl1.AutoRefreshOnFilterChanged = True
        Me.AppUserRegistryListControl1.ConfirmDelete = True
        Me.AppUserRegistryListControl1.EditOnRecordDoubleClick = True
        Me.AppUserRegistryListControl1.EnableAutoDataLoading = True
        Me.AppUserRegistryListControl1.FilterGroupText = "List Filters"
        Me.AppUserRegistryListControl1.IgnoreObjectEvents = False
        Me.AppUserRegistryListControl1.KeyFieldName = ""
        Me.AppUserRegistryListControl1.LayoutRegistryKey = Nothing
        Me.AppUserRegistryListControl1.LoadingImage = CType(resources.GetObject("AppUserRegistryListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppUserRegistryListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserRegistryListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppUserRegistryListControl1.Name = "AppUserRegistryListControl1"
        Me.AppUserRegistryListControl1.NewRowOnTop = False
        Me.AppUserRegistryListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserRegistryListControl1.ReadOnly = False
        Me.AppUserRegistryListControl1.ShowAddButton = True
        Me.AppUserRegistryListControl1.ShowAutoFilterRow = True
        Me.AppUserRegistryListControl1.ShowDeleteButton = True
        Me.AppUserRegistryListControl1.ShowEditButton = True
        Me.AppUserRegistryListControl1.ShowExportButton = True
        Me.AppUserRegistryListControl1.ShowFilters = True
        Me.AppUserRegistryListControl1.ShowGroupByBox = True
        Me.AppUserRegistryListControl1.ShowPrintButton = True
        Me.AppUserRegistryListControl1.ShowPrintPreviewButton = True
        Me.AppUserRegistryListControl1.ShowRecordNavigation = False
        Me.AppUserRegistryListControl1.ShowRefreshButton = True
        Me.AppUserRegistryListControl1.ShowSaveButton = False
        Me.AppUserRegistryListControl1.Size = New System.Drawing.Size(740, 457)
        Me.AppUserRegistryListControl1.TabIndex = 0
        Me.AppUserRegistryListControl1.UseThreadedDataLoad = False
        Me.AppUserRegistryListControl1.GridEditable = False
        '
        'AppUserRegistryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.AppUserRegistryListControl1)
        Me.Name = "AppUserRegistryList"
        Me.Text = "App User Registry List"
        Me.Controls.SetChildIndex(Me.AppUserRegistryListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserRegistryListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AppUserRegistryListControl1 As AppUserRegistryListControl
End Class
