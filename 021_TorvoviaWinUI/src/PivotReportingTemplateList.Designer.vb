Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PivotReportingTemplateList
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
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        PivotReportingTemplateListControl1 = New PivotReportingTemplateListControl()
        BtnTemplateImport = New SimpleButton()
        BtnViewAsUser = New SimpleButton()
        BtnTemplateExport = New SimpleButton()
        BtnTemplateExportSelection = New SimpleButton()
        CType(PnlBottom, ComponentModel.ISupportInitialize).BeginInit()
        PnlBottom.SuspendLayout()
        PnlOkCancel.SuspendLayout()
        CType(PivotReportingTemplateListControl1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' PnlBottom
        ' 
        PnlBottom.Controls.Add(BtnTemplateExportSelection)
        PnlBottom.Controls.Add(BtnViewAsUser)
        PnlBottom.Controls.Add(BtnTemplateImport)
        PnlBottom.Controls.Add(BtnTemplateExport)
        PnlBottom.Location = New Point(0, 418)
        PnlBottom.Size = New Size(781, 37)
        PnlBottom.TabIndex = 1
        PnlBottom.Controls.SetChildIndex(BtnTemplateExport, 0)
        PnlBottom.Controls.SetChildIndex(PnlOkCancel, 0)
        PnlBottom.Controls.SetChildIndex(BtnTemplateImport, 0)
        PnlBottom.Controls.SetChildIndex(BtnViewAsUser, 0)
        PnlBottom.Controls.SetChildIndex(BtnTemplateExportSelection, 0)
        ' 
        ' PnlOkCancel
        ' 
        PnlOkCancel.Location = New Point(598, 2)
        PnlOkCancel.TabIndex = 4
        ' 
        ' btnCancel
        ' 
        btnCancel.TabIndex = 1
        ' 
        ' btnOK
        ' 
        btnOK.TabIndex = 0
        ' 
        ' PivotReportingTemplateListControl1
        ' 
        PivotReportingTemplateListControl1.AfterSortFocusFirstRow = True
        PivotReportingTemplateListControl1.AllowMultiSelect = True
        PivotReportingTemplateListControl1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        PivotReportingTemplateListControl1.Appearance.BackColor = SystemColors.Control
        PivotReportingTemplateListControl1.Appearance.Options.UseBackColor = True
        PivotReportingTemplateListControl1.ApplicationIndex = CType(0, Interfaces.Constants.ApplicationIndex)
        PivotReportingTemplateListControl1.FilterGroupText = "List Filters"
        PivotReportingTemplateListControl1.GridEditable = False
        PivotReportingTemplateListControl1.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow
        PivotReportingTemplateListControl1.GridLayoutKey = Nothing
        PivotReportingTemplateListControl1.GridUpdateInProgress = False
        PivotReportingTemplateListControl1.IgnoreObjectEvents = False
        PivotReportingTemplateListControl1.KeyFieldName = ""
        PivotReportingTemplateListControl1.LayoutRegistryKey = Nothing
        PivotReportingTemplateListControl1.LoadingImage = Nothing
        PivotReportingTemplateListControl1.LoadingImageSizeMode = PictureBoxSizeMode.CenterImage
        PivotReportingTemplateListControl1.Location = New Point(12, 12)
        PivotReportingTemplateListControl1.Name = "PivotReportingTemplateListControl1"
        PivotReportingTemplateListControl1.NewRowOnTop = False
        PivotReportingTemplateListControl1.ObjectChangedEventProcessing = False
        PivotReportingTemplateListControl1.PreserveGridLayoutOnRefresh = True
        PivotReportingTemplateListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        PivotReportingTemplateListControl1.ShowFilters = False
        PivotReportingTemplateListControl1.ShowGroupByBox = False
        PivotReportingTemplateListControl1.ShowRecordNavigation = True
        PivotReportingTemplateListControl1.Size = New Size(757, 402)
        PivotReportingTemplateListControl1.TabIndex = 0
        PivotReportingTemplateListControl1.ToolTip = Nothing
        PivotReportingTemplateListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        PivotReportingTemplateListControl1.ToolTipTitle = Nothing
        PivotReportingTemplateListControl1.UpdateMethod = BaseListControl.UpdateMethodIndex.UserClicksSave
        ' 
        ' BtnTemplateImport
        ' 
        BtnTemplateImport.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        BtnTemplateImport.ImageOptions.Image = My.Resources.Resources.MenuBar_Next
        BtnTemplateImport.Location = New Point(12, 6)
        BtnTemplateImport.Name = "BtnTemplateImport"
        BtnTemplateImport.Size = New Size(113, 23)
        BtnTemplateImport.TabIndex = 0
        BtnTemplateImport.Text = "Import Templates"
        BtnTemplateImport.ToolTip = "Imports all templates from a Template file"
        BtnTemplateImport.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        BtnTemplateImport.ToolTipTitle = "Import Templates"
        ' 
        ' BtnViewAsUser
        ' 
        BtnViewAsUser.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        BtnViewAsUser.ImageOptions.Image = My.Resources.Resources.BO_Resume
        BtnViewAsUser.Location = New Point(413, 6)
        BtnViewAsUser.Name = "BtnViewAsUser"
        BtnViewAsUser.Size = New Size(113, 23)
        BtnViewAsUser.TabIndex = 3
        BtnViewAsUser.Text = "View As User"
        BtnViewAsUser.ToolTip = "Open the selected item as a user would see it"
        BtnViewAsUser.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        BtnViewAsUser.ToolTipTitle = "View As User"
        ' 
        ' BtnTemplateExport
        ' 
        BtnTemplateExport.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        BtnTemplateExport.ImageOptions.Image = My.Resources.Resources.MenuBar_Prev
        BtnTemplateExport.Location = New Point(131, 6)
        BtnTemplateExport.Name = "BtnTemplateExport"
        BtnTemplateExport.Size = New Size(135, 23)
        BtnTemplateExport.TabIndex = 1
        BtnTemplateExport.Text = "Export All Templates"
        BtnTemplateExport.ToolTip = "Exports all MASTER templates to a file"
        BtnTemplateExport.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        BtnTemplateExport.ToolTipTitle = "Export All Templates"
        ' 
        ' BtnTemplateExportSelection
        ' 
        BtnTemplateExportSelection.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        BtnTemplateExportSelection.ImageOptions.Image = My.Resources.Resources.bullet_arrow_up
        BtnTemplateExportSelection.Location = New Point(272, 6)
        BtnTemplateExportSelection.Name = "BtnTemplateExportSelection"
        BtnTemplateExportSelection.Size = New Size(135, 23)
        BtnTemplateExportSelection.TabIndex = 2
        BtnTemplateExportSelection.Text = "Export Selected Only"
        BtnTemplateExportSelection.ToolTip = "Will only export the selected MASTER tempaltes."
        BtnTemplateExportSelection.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Information
        BtnTemplateExportSelection.ToolTipTitle = "Export selected templates only"
        ' 
        ' PivotReportingTemplateList
        ' 
        Appearance.BackColor = SystemColors.Control
        Appearance.Options.UseBackColor = True
        AutoScaleDimensions = New SizeF(6F, 13F)
        ClientSize = New Size(781, 455)
        Controls.Add(PivotReportingTemplateListControl1)
        Name = "PivotReportingTemplateList"
        Text = "Template List"
        Controls.SetChildIndex(PivotReportingTemplateListControl1, 0)
        Controls.SetChildIndex(PnlBottom, 0)
        CType(PnlBottom, ComponentModel.ISupportInitialize).EndInit()
        PnlBottom.ResumeLayout(False)
        PnlOkCancel.ResumeLayout(False)
        CType(PivotReportingTemplateListControl1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub

    Friend WithEvents PivotReportingTemplateListControl1 As PivotReportingTemplateListControl
    Friend WithEvents BtnTemplateImport As SimpleButton
    Friend WithEvents BtnTemplateExport As SimpleButton
    Friend WithEvents BtnViewAsUser As SimpleButton
    Friend WithEvents BtnTemplateExportSelection As SimpleButton

End Class
