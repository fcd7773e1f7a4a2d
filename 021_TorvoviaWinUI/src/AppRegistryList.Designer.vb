<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppRegistryList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Me.AppRegistryListControl1 = New Torvovia.WinUI.AppRegistryListControl()
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppRegistryListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Location = New System.Drawing.Point(0, 483)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(581, 2)
        '
        'AppRegistryListControl1
        '
        Me.AppRegistryListControl1.AfterSortFocusFirstRow = True
        Me.AppRegistryListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppRegistryListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.AppRegistryListControl1.Appearance.Options.UseBackColor = True
        Me.AppRegistryListControl1.EnableAutoDataLoading = True
        Me.AppRegistryListControl1.FilterGroupText = "List Filters"
        Me.AppRegistryListControl1.GridEditable = True
        Me.AppRegistryListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppRegistryListControl1.GridLayoutKey = Nothing
        Me.AppRegistryListControl1.GridUpdateInProgress = False
        Me.AppRegistryListControl1.IgnoreObjectEvents = False
        Me.AppRegistryListControl1.KeyFieldName = ""
        Me.AppRegistryListControl1.LayoutRegistryKey = Nothing
        Me.AppRegistryListControl1.LoadingImage = Nothing
        Me.AppRegistryListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppRegistryListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppRegistryListControl1.Name = "AppRegistryListControl1"
        Me.AppRegistryListControl1.NewRowOnTop = False
        Me.AppRegistryListControl1.ObjectChangedEventProcessing = False
        Me.AppRegistryListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppRegistryListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppRegistryListControl1.ShowGroupByBox = True
        Me.AppRegistryListControl1.ShowSaveButton = True
        Me.AppRegistryListControl1.Size = New System.Drawing.Size(740, 465)
        Me.AppRegistryListControl1.TabIndex = 0
        Me.AppRegistryListControl1.ToolTip = Nothing
        Me.AppRegistryListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppRegistryListControl1.ToolTipTitle = Nothing
        Me.AppRegistryListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        Me.AppRegistryListControl1.UseThreadedDataLoad = True
        '
        'AppRegistryList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 520)
        Me.Controls.Add(Me.AppRegistryListControl1)
        Me.Name = "AppRegistryList"
        Me.Text = "App Registry List"
        Me.Controls.SetChildIndex(Me.AppRegistryListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppRegistryListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppRegistryListControl1 As Torvovia.WinUI.AppRegistryListControl

End Class
