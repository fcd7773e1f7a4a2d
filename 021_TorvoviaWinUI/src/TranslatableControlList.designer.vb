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
        Me.TranslatableControlListControl1 = New Torvovia.WinUI.TranslatableControlListControl()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnImport = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.TranslatableControlListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.BtnExport)
        Me.PnlBottom.Controls.Add(Me.BtnImport)
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        Me.PnlBottom.Controls.SetChildIndex(Me.PnlOkCancel, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnImport, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnExport, 0)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(583, 0)
        '
        'TranslatableControlListControl1
        '
        Me.TranslatableControlListControl1.AfterSortFocusFirstRow = True
        Me.TranslatableControlListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TranslatableControlListControl1.EnableAutoDataLoading = True
        Me.TranslatableControlListControl1.FilterGroupText = "List Filters"
        Me.TranslatableControlListControl1.GridEditable = False
        Me.TranslatableControlListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.[NewGridRow]
        Me.TranslatableControlListControl1.GridLayoutKey = Nothing
        Me.TranslatableControlListControl1.GridUpdateInProgress = False
        Me.TranslatableControlListControl1.IgnoreObjectEvents = False
        Me.TranslatableControlListControl1.KeyFieldName = ""
        Me.TranslatableControlListControl1.LayoutRegistryKey = Nothing
        Me.TranslatableControlListControl1.LoadingImage = CType(resources.GetObject("TranslatableControlListControl1.LoadingImage"), System.Drawing.Image)
        Me.TranslatableControlListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TranslatableControlListControl1.Location = New System.Drawing.Point(12, 12)
        Me.TranslatableControlListControl1.Name = "TranslatableControlListControl1"
        Me.TranslatableControlListControl1.NewRowOnTop = False
        Me.TranslatableControlListControl1.ObjectChangedEventProcessing = False
        Me.TranslatableControlListControl1.PreserveGridLayoutOnRefresh = True
        Me.TranslatableControlListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.TranslatableControlListControl1.ShowGroupByBox = True
        Me.TranslatableControlListControl1.Size = New System.Drawing.Size(740, 457)
        Me.TranslatableControlListControl1.TabIndex = 0
        Me.TranslatableControlListControl1.ToolTip = Nothing
        Me.TranslatableControlListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.TranslatableControlListControl1.ToolTipTitle = Nothing
        Me.TranslatableControlListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.Image = CType(resources.GetObject("BtnExport.Image"), System.Drawing.Image)
        Me.BtnExport.Location = New System.Drawing.Point(93, 6)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(75, 23)
        Me.BtnExport.TabIndex = 26
        Me.BtnExport.Text = "Export"
        '
        'BtnImport
        '
        Me.BtnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnImport.Image = CType(resources.GetObject("BtnImport.Image"), System.Drawing.Image)
        Me.BtnImport.Location = New System.Drawing.Point(12, 6)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnImport.TabIndex = 25
        Me.BtnImport.Text = "Import"
        '
        'TranslatableControlList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.TranslatableControlListControl1)
        Me.Name = "TranslatableControlList"
        Me.Text = "Translatable Control List"
        Me.Controls.SetChildIndex(Me.TranslatableControlListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.TranslatableControlListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TranslatableControlListControl1 As Torvovia.WinUI.TranslatableControlListControl
    Friend WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnImport As DevExpress.XtraEditors.SimpleButton
End Class
