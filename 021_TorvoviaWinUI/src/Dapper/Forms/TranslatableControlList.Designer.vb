Namespace Dapper.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslatableControlList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranslatableControlList))
        Me.ListControl1 = New Torvovia.WinUI.Dapper.Controls.TranslatableControlListControl()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.ListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ListControl1
        '
        Me.ListControl1.AllowCancelThreadedLoad = True
        Me.ListControl1.AllowMultiSelect = False
        Me.ListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListControl1.AutoRefreshOnFilterChanged = True
        Me.ListControl1.ConfirmDelete = True
        Me.ListControl1.EditOnRecordDoubleClick = True
        Me.ListControl1.EnableAutoDataLoading = True
        Me.ListControl1.FilterGroupText = "List Filters"
        Me.ListControl1.IgnoreObjectEvents = False
        Me.ListControl1.KeyFieldName = ""
        Me.ListControl1.LayoutRegistryKey = Nothing
        Me.ListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ListControl1.Location = New System.Drawing.Point(12, 12)
        Me.ListControl1.Name = "ListControl1"
        Me.ListControl1.NewRowOnTop = False
        Me.ListControl1.PreserveGridLayoutOnRefresh = True
        Me.ListControl1.ReadOnly = False
        Me.ListControl1.ShowAddButton = True
        Me.ListControl1.ShowAutoFilterRow = True
        Me.ListControl1.ShowDeleteButton = True
        Me.ListControl1.ShowEditButton = True
        Me.ListControl1.ShowExportButton = True
        Me.ListControl1.ShowFilters = True
        Me.ListControl1.ShowGroupByBox = True
        Me.ListControl1.ShowPrintButton = True
        Me.ListControl1.ShowPrintPreviewButton = True
        Me.ListControl1.ShowRecordNavigation = False
        Me.ListControl1.ShowRefreshButton = True
        Me.ListControl1.ShowSaveButton = False
        Me.ListControl1.Size = New System.Drawing.Size(740, 457)
        Me.ListControl1.TabIndex = 0
        Me.ListControl1.UseThreadedDataLoad = True
        Me.ListControl1.GridEditable = False
        '
        'TranslatableControlList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Size = New System.Drawing.Size(780, 550)
        Me.Controls.Add(Me.ListControl1)
        Me.Name = "TranslatableControlList"
        Me.Text = "Translatable Control List"
        Me.Controls.SetChildIndex(Me.ListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.ListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListControl1 As Torvovia.WinUI.Dapper.Controls.TranslatableControlListControl
End Class
End Namespace
