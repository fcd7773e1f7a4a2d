<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectSecurityMapList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObjectSecurityMapList))
        Me.ObjectSecurityMapListControl1 = New Torvovia.WinUI.ObjectSecurityMapListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ObjectSecurityMapListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ObjectSecurityMapListControl1
        '
        Me.ObjectSecurityMapListControl1.AllowCancelThreadedLoad = True
        Me.ObjectSecurityMapListControl1.AllowMultiSelect = False
        Me.ObjectSecurityMapListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjectSecurityMapListControl1.AutoRefreshOnFilterChanged = True
        Me.ObjectSecurityMapListControl1.ConfirmDelete = True
        Me.ObjectSecurityMapListControl1.EditOnRecordDoubleClick = True
        Me.ObjectSecurityMapListControl1.EnableAutoDataLoading = True
        Me.ObjectSecurityMapListControl1.FilterGroupText = "List Filters"
        Me.ObjectSecurityMapListControl1.IgnoreObjectEvents = False
        Me.ObjectSecurityMapListControl1.KeyFieldName = ""
        Me.ObjectSecurityMapListControl1.LayoutRegistryKey = Nothing
        Me.ObjectSecurityMapListControl1.LoadingImage = CType(resources.GetObject("ObjectSecurityMapListControl1.LoadingImage"), System.Drawing.Image)
        Me.ObjectSecurityMapListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ObjectSecurityMapListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ObjectSecurityMapListControl1.Name = "ObjectSecurityMapListControl1"
        Me.ObjectSecurityMapListControl1.NewRowOnTop = False
        Me.ObjectSecurityMapListControl1.PreserveGridLayoutOnRefresh = True
        Me.ObjectSecurityMapListControl1.ReadOnly = False
        Me.ObjectSecurityMapListControl1.ShowAddButton = True
        Me.ObjectSecurityMapListControl1.ShowAutoFilterRow = True
        Me.ObjectSecurityMapListControl1.ShowDeleteButton = True
        Me.ObjectSecurityMapListControl1.ShowEditButton = True
        Me.ObjectSecurityMapListControl1.ShowExportButton = True
        Me.ObjectSecurityMapListControl1.ShowFilters = True
        Me.ObjectSecurityMapListControl1.ShowGroupByBox = True
        Me.ObjectSecurityMapListControl1.ShowPrintButton = True
        Me.ObjectSecurityMapListControl1.ShowPrintPreviewButton = True
        Me.ObjectSecurityMapListControl1.ShowRecordNavigation = False
        Me.ObjectSecurityMapListControl1.ShowRefreshButton = True
        Me.ObjectSecurityMapListControl1.ShowSaveButton = False
        Me.ObjectSecurityMapListControl1.Size = New System.Drawing.Size(589, 335)
        Me.ObjectSecurityMapListControl1.TabIndex = 0
        Me.ObjectSecurityMapListControl1.UseThreadedDataLoad = True
        Me.ObjectSecurityMapListControl1.GridEditable = False
        '
        'ObjectSecurityMapList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(613, 388)
        Me.Controls.Add(Me.ObjectSecurityMapListControl1)
        Me.Name = "ObjectSecurityMapList"
        Me.Text = "Object Security Map List"
        Me.Controls.SetChildIndex(Me.ObjectSecurityMapListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ObjectSecurityMapListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ObjectSecurityMapListControl1 As Torvovia.WinUI.ObjectSecurityMapListControl
End Class
