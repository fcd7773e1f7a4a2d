<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComputerRegistryList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComputerRegistryList))
        Me.ComputerRegistryListControl1 = New Torvovia.WinUI.ComputerRegistryListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ComputerRegistryListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ComputerRegistryListControl1
        '
        Me.ComputerRegistryListControl1.AllowCancelThreadedLoad = True
        Me.ComputerRegistryListControl1.AllowMultiSelect = False
        Me.ComputerRegistryListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComputerRegistryListControl1.AutoRefreshOnFilterChanged = True
        Me.ComputerRegistryListControl1.ConfirmDelete = True
        Me.ComputerRegistryListControl1.EditOnRecordDoubleClick = True
        Me.ComputerRegistryListControl1.EnableAutoDataLoading = True
        Me.ComputerRegistryListControl1.FilterGroupText = "List Filters"
        Me.ComputerRegistryListControl1.IgnoreObjectEvents = False
        Me.ComputerRegistryListControl1.KeyFieldName = ""
        Me.ComputerRegistryListControl1.LayoutRegistryKey = Nothing
        Me.ComputerRegistryListControl1.LoadingImage = CType(resources.GetObject("ComputerRegistryListControl1.LoadingImage"), System.Drawing.Image)
        Me.ComputerRegistryListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ComputerRegistryListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ComputerRegistryListControl1.Name = "ComputerRegistryListControl1"
        Me.ComputerRegistryListControl1.NewRowOnTop = False
        Me.ComputerRegistryListControl1.PreserveGridLayoutOnRefresh = True
        Me.ComputerRegistryListControl1.ReadOnly = False
        Me.ComputerRegistryListControl1.ShowAddButton = True
        Me.ComputerRegistryListControl1.ShowAutoFilterRow = True
        Me.ComputerRegistryListControl1.ShowDeleteButton = True
        Me.ComputerRegistryListControl1.ShowEditButton = True
        Me.ComputerRegistryListControl1.ShowExportButton = True
        Me.ComputerRegistryListControl1.ShowFilters = True
        Me.ComputerRegistryListControl1.ShowGroupByBox = True
        Me.ComputerRegistryListControl1.ShowPrintButton = True
        Me.ComputerRegistryListControl1.ShowPrintPreviewButton = True
        Me.ComputerRegistryListControl1.ShowRecordNavigation = False
        Me.ComputerRegistryListControl1.ShowRefreshButton = True
        Me.ComputerRegistryListControl1.ShowSaveButton = False
        Me.ComputerRegistryListControl1.Size = New System.Drawing.Size(589, 335)
        Me.ComputerRegistryListControl1.TabIndex = 0
        Me.ComputerRegistryListControl1.UseThreadedDataLoad = False
        Me.ComputerRegistryListControl1.GridEditable = False
        '
        'ComputerRegistryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(613, 388)
        Me.Controls.Add(Me.ComputerRegistryListControl1)
        Me.Name = "ComputerRegistryList"
        Me.Text = "Computer Registry List"
        Me.Controls.SetChildIndex(Me.ComputerRegistryListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ComputerRegistryListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComputerRegistryListControl1 As ComputerRegistryListControl
End Class
