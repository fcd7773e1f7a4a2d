<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MinTranslationTextList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TranslationTextListControl1 = New Torvovia.WinUI.MinTranslationTextListControl()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.TranslationTextListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'TranslationTextListControl1
        '
        Me.TranslationTextListControl1.AfterSortFocusFirstRow = True
        Me.TranslationTextListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TranslationTextListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.TranslationTextListControl1.Appearance.Options.UseBackColor = True
        Me.TranslationTextListControl1.EnableAutoDataLoading = True
        Me.TranslationTextListControl1.FilterGroupText = "List Filters"
        Me.TranslationTextListControl1.GridEditable = True
        Me.TranslationTextListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.TranslationTextListControl1.GridLayoutKey = Nothing
        Me.TranslationTextListControl1.GridUpdateInProgress = False
        Me.TranslationTextListControl1.IgnoreObjectEvents = False
        Me.TranslationTextListControl1.KeyFieldName = ""
        Me.TranslationTextListControl1.LayoutRegistryKey = Nothing
        Me.TranslationTextListControl1.LoadingImage = Nothing
        Me.TranslationTextListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TranslationTextListControl1.Location = New System.Drawing.Point(12, 12)
        Me.TranslationTextListControl1.Name = "TranslationTextListControl1"
        Me.TranslationTextListControl1.NewRowOnTop = False
        Me.TranslationTextListControl1.ObjectChangedEventProcessing = False
        Me.TranslationTextListControl1.PreserveGridLayoutOnRefresh = True
        Me.TranslationTextListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.TranslationTextListControl1.ShowGroupByBox = True
        Me.TranslationTextListControl1.Size = New System.Drawing.Size(740, 457)
        Me.TranslationTextListControl1.TabIndex = 0
        Me.TranslationTextListControl1.ToolTip = Nothing
        Me.TranslationTextListControl1.ToolTipIconType = CType(0, DevExpress.Utils.ToolTipIconType)
        Me.TranslationTextListControl1.ToolTipTitle = Nothing
        Me.TranslationTextListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'TranslationTextList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.TranslationTextListControl1)
        Me.Name = "TranslationTextList"
        Me.Text = "Translation Text List"
        Me.Controls.SetChildIndex(Me.TranslationTextListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.TranslationTextListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents TranslationTextListControl1 As MinTranslationTextListControl
End Class
