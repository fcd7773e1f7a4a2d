<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslationTypeList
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
        Me.TranslationTypeListControl1 = New Torvovia.WinUI.TranslationTypeListControl()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.TranslationTypeListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(581, 2)
        '
        'TranslationTypeListControl1
        '
        Me.TranslationTypeListControl1.AfterSortFocusFirstRow = True
        Me.TranslationTypeListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TranslationTypeListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.TranslationTypeListControl1.Appearance.Options.UseBackColor = True
        Me.TranslationTypeListControl1.EnableAutoDataLoading = True
        Me.TranslationTypeListControl1.FilterGroupText = "List Filters"
        Me.TranslationTypeListControl1.GridEditable = False
        Me.TranslationTypeListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.TranslationTypeListControl1.GridLayoutKey = Nothing
        Me.TranslationTypeListControl1.GridUpdateInProgress = False
        Me.TranslationTypeListControl1.IgnoreObjectEvents = False
        Me.TranslationTypeListControl1.KeyFieldName = ""
        Me.TranslationTypeListControl1.LayoutRegistryKey = Nothing
        Me.TranslationTypeListControl1.LoadingImage = Nothing
        Me.TranslationTypeListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TranslationTypeListControl1.Location = New System.Drawing.Point(12, 12)
        Me.TranslationTypeListControl1.Name = "TranslationTypeListControl1"
        Me.TranslationTypeListControl1.NewRowOnTop = False
        Me.TranslationTypeListControl1.ObjectChangedEventProcessing = False
        Me.TranslationTypeListControl1.PreserveGridLayoutOnRefresh = True
        Me.TranslationTypeListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.TranslationTypeListControl1.ShowExportButton = False
        Me.TranslationTypeListControl1.ShowGroupByBox = True
        Me.TranslationTypeListControl1.Size = New System.Drawing.Size(740, 457)
        Me.TranslationTypeListControl1.TabIndex = 0
        Me.TranslationTypeListControl1.ToolTip = Nothing
        Me.TranslationTypeListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.TranslationTypeListControl1.ToolTipTitle = Nothing
        Me.TranslationTypeListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'TranslationTypeList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.TranslationTypeListControl1)
        Me.Name = "TranslationTypeList"
        Me.Text = "Translation Type List"
        Me.Controls.SetChildIndex(Me.TranslationTypeListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.TranslationTypeListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents TranslationTypeListControl1 As TranslationTypeListControl
End Class
