<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppUserConnectionList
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
        Me.components = New System.ComponentModel.Container()
        Me.AppUserConnectionListControl1 = New Torvovia.WinUI.AppUserConnectionListControl()
        Me.BtnDeleteAll = New DevExpress.XtraEditors.SimpleButton()
        Me.ChkAutoRefresh = New DevExpress.XtraEditors.CheckEdit()
        Me.TmrAutoRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.AppUserConnectionListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkAutoRefresh.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'AppUserConnectionListControl1
        '
        Me.AppUserConnectionListControl1.AfterSortFocusFirstRow = True
        Me.AppUserConnectionListControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppUserConnectionListControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AppUserConnectionListControl1.Appearance.Options.UseBackColor = True
        Me.AppUserConnectionListControl1.EnableAutoDataLoading = True
        Me.AppUserConnectionListControl1.FilterGroupText = "List Filters"
        Me.AppUserConnectionListControl1.GridEditable = False
        Me.AppUserConnectionListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.AppUserConnectionListControl1.GridLayoutKey = Nothing
        Me.AppUserConnectionListControl1.GridUpdateInProgress = False
        Me.AppUserConnectionListControl1.IgnoreObjectEvents = False
        Me.AppUserConnectionListControl1.KeyFieldName = ""
        Me.AppUserConnectionListControl1.LayoutRegistryKey = Nothing
        Me.AppUserConnectionListControl1.LoadingImage = Nothing
        Me.AppUserConnectionListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppUserConnectionListControl1.Location = New System.Drawing.Point(12, 12)
        Me.AppUserConnectionListControl1.Name = "AppUserConnectionListControl1"
        Me.AppUserConnectionListControl1.NewRowOnTop = False
        Me.AppUserConnectionListControl1.ObjectChangedEventProcessing = False
        Me.AppUserConnectionListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppUserConnectionListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppUserConnectionListControl1.ShowGroupByBox = True
        Me.AppUserConnectionListControl1.Size = New System.Drawing.Size(740, 457)
        Me.AppUserConnectionListControl1.TabIndex = 0
        Me.AppUserConnectionListControl1.ToolTip = Nothing
        Me.AppUserConnectionListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppUserConnectionListControl1.ToolTipTitle = Nothing
        Me.AppUserConnectionListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'BtnDeleteAll
        '
        Me.BtnDeleteAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDeleteAll.Location = New System.Drawing.Point(275, 443)
        Me.BtnDeleteAll.Name = "BtnDeleteAll"
        Me.BtnDeleteAll.Size = New System.Drawing.Size(75, 22)
        Me.BtnDeleteAll.TabIndex = 15
        Me.BtnDeleteAll.Text = "Delete All"
        '
        'ChkAutoRefresh
        '
        Me.ChkAutoRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAutoRefresh.Location = New System.Drawing.Point(445, 442)
        Me.ChkAutoRefresh.Name = "ChkAutoRefresh"
        Me.ChkAutoRefresh.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ChkAutoRefresh.Properties.Caption = "Auto Refresh"
        Me.ChkAutoRefresh.Size = New System.Drawing.Size(90, 20)
        Me.ChkAutoRefresh.TabIndex = 16
        '
        'TmrAutoRefresh
        '
        Me.TmrAutoRefresh.Interval = 15000
        '
        'AppUserConnectionList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.ChkAutoRefresh)
        Me.Controls.Add(Me.BtnDeleteAll)
        Me.Controls.Add(Me.AppUserConnectionListControl1)
        Me.Name = "AppUserConnectionList"
        Me.Text = "App User Connection List"
        Me.Controls.SetChildIndex(Me.AppUserConnectionListControl1, 0)
        Me.Controls.SetChildIndex(Me.BtnDeleteAll, 0)
        Me.Controls.SetChildIndex(Me.ChkAutoRefresh, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        CType(Me.PnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.AppUserConnectionListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkAutoRefresh.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AppUserConnectionListControl1 As Torvovia.WinUI.AppUserConnectionListControl
    Friend WithEvents BtnDeleteAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ChkAutoRefresh As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TmrAutoRefresh As System.Windows.Forms.Timer

End Class
