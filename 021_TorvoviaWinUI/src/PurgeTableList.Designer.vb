<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurgeTableList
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
        Me.components = New System.ComponentModel.Container()
        Me.PurgeTableListControl1 = New Torvovia.WinUI.PurgeTableListControl()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnImport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnBackupDatabase = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnPurgeDatabase = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.PnlBottom.SuspendLayout()
        Me.PnlOkCancel.SuspendLayout()
        CType(Me.PurgeTableListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlBottom
        '
        Me.PnlBottom.Controls.Add(Me.BtnPurgeDatabase)
        Me.PnlBottom.Controls.Add(Me.BtnBackupDatabase)
        Me.PnlBottom.Controls.Add(Me.BtnExport)
        Me.PnlBottom.Controls.Add(Me.BtnImport)
        Me.PnlBottom.Location = New System.Drawing.Point(0, 475)
        Me.PnlBottom.Size = New System.Drawing.Size(764, 37)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnImport, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.PnlOkCancel, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnExport, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnBackupDatabase, 0)
        Me.PnlBottom.Controls.SetChildIndex(Me.BtnPurgeDatabase, 0)
        '
        'PnlOkCancel
        '
        Me.PnlOkCancel.Location = New System.Drawing.Point(583, 0)
        '
        'PurgeTableListControl1
        '
        Me.PurgeTableListControl1.AfterSortFocusFirstRow = True
        Me.PurgeTableListControl1.AllowMultiSelect = True
        Me.PurgeTableListControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PurgeTableListControl1.EnableAutoDataLoading = True
        Me.PurgeTableListControl1.FilterGroupText = "List Filters"
        Me.PurgeTableListControl1.GridEditable = False
        Me.PurgeTableListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.PurgeTableListControl1.GridLayoutKey = Nothing
        Me.PurgeTableListControl1.GridUpdateInProgress = False
        Me.PurgeTableListControl1.IgnoreObjectEvents = False
        Me.PurgeTableListControl1.KeyFieldName = ""
        Me.PurgeTableListControl1.LayoutRegistryKey = Nothing
        Me.PurgeTableListControl1.LoadingImage = Nothing
        Me.PurgeTableListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PurgeTableListControl1.Location = New System.Drawing.Point(12, 12)
        Me.PurgeTableListControl1.Name = "PurgeTableListControl1"
        Me.PurgeTableListControl1.NewRowOnTop = False
        Me.PurgeTableListControl1.PreserveGridLayoutOnRefresh = True
        Me.PurgeTableListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.PurgeTableListControl1.ShowGroupByBox = True
        Me.PurgeTableListControl1.ShowRecordNavigation = True
        Me.PurgeTableListControl1.Size = New System.Drawing.Size(740, 457)
        Me.PurgeTableListControl1.TabIndex = 0
        Me.PurgeTableListControl1.ToolTip = Nothing
        Me.PurgeTableListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.PurgeTableListControl1.ToolTipTitle = Nothing
        Me.PurgeTableListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Prev
        Me.BtnExport.Location = New System.Drawing.Point(93, 6)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(75, 23)
        Me.BtnExport.TabIndex = 18
        Me.BtnExport.Text = "Export"
        Me.BtnExport.ToolTip = "Exports the purge table list to xml file for importing on another system"
        Me.BtnExport.ToolTipController = Me.ToolTipController1
        Me.BtnExport.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnExport.ToolTipTitle = "Export Purge Table List"
        '
        'BtnImport
        '
        Me.BtnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnImport.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Next
        Me.BtnImport.Location = New System.Drawing.Point(12, 6)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnImport.TabIndex = 17
        Me.BtnImport.Text = "Import"
        Me.BtnImport.ToolTip = "Imports purge table file"
        Me.BtnImport.ToolTipController = Me.ToolTipController1
        Me.BtnImport.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnImport.ToolTipTitle = "Input Purge Table List"
        '
        'BtnBackupDatabase
        '
        Me.BtnBackupDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnBackupDatabase.Image = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Save
        Me.BtnBackupDatabase.Location = New System.Drawing.Point(174, 6)
        Me.BtnBackupDatabase.Name = "BtnBackupDatabase"
        Me.BtnBackupDatabase.Size = New System.Drawing.Size(123, 23)
        Me.BtnBackupDatabase.TabIndex = 19
        Me.BtnBackupDatabase.Text = "Backup Database"
        Me.BtnBackupDatabase.ToolTip = "Backs up database (hold shift to set file location manually)"
        Me.BtnBackupDatabase.ToolTipController = Me.ToolTipController1
        Me.BtnBackupDatabase.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnBackupDatabase.ToolTipTitle = "Backup Database"
        '
        'BtnPurgeDatabase
        '
        Me.BtnPurgeDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPurgeDatabase.Image = Global.Torvovia.WinUI.My.Resources.Resources.Editor_Clear
        Me.BtnPurgeDatabase.Location = New System.Drawing.Point(303, 6)
        Me.BtnPurgeDatabase.Name = "BtnPurgeDatabase"
        Me.BtnPurgeDatabase.Size = New System.Drawing.Size(161, 23)
        Me.BtnPurgeDatabase.TabIndex = 20
        Me.BtnPurgeDatabase.Text = "Purge Inventory Tables"
        Me.BtnPurgeDatabase.ToolTip = "Purges Inventory Tables (Hold shift to set timeout)"
        Me.BtnPurgeDatabase.ToolTipController = Me.ToolTipController1
        Me.BtnPurgeDatabase.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Hand
        Me.BtnPurgeDatabase.ToolTipTitle = "Purge Inventory Tables"
        '
        'PurgeTableList
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(764, 512)
        Me.Controls.Add(Me.PurgeTableListControl1)
        Me.Name = "PurgeTableList"
        Me.Text = "Purge Table List"
        Me.Controls.SetChildIndex(Me.PurgeTableListControl1, 0)
        Me.Controls.SetChildIndex(Me.PnlBottom, 0)
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlOkCancel.ResumeLayout(False)
        CType(Me.PurgeTableListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents PurgeTableListControl1 As Torvovia.WinUI.PurgeTableListControl
    Friend WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnImport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnBackupDatabase As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnPurgeDatabase As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
End Class
