<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class MinTranslationTextListControl
    Inherits BaseDapperListControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MinTranslationTextListControl))
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFindText = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReplaceText = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTranslationTypeIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTranslationTypeID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbTranslationTypeIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbTranslationTypeID = New DevExpress.XtraEditors.LookUpEdit()
        Me.CmbCopyTranslationTypeID = New DevExpress.XtraEditors.LookUpEdit()
        Me.SimpleButtonCopyTo = New DevExpress.XtraEditors.SimpleButton()
        Me.PBarImportFromCsvFile = New Torvovia.WinUI.RsProgressControl()
        Me.ImgColln = New DevExpress.Utils.ImageCollection(Me.components)
        Me.riFindText = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.riReplaceText = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.riTranslationTypeId = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbTranslationTypeID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbCopyTranslationTypeID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgColln, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riFindText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riReplaceText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riTranslationTypeId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopCenter
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopCenter
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'AddRecordMenuItem
        '
        Me.AddRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("AddRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'EditRecordMenuItem
        '
        Me.EditRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("EditRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'DeleteRecordMenuItem
        '
        Me.DeleteRecordMenuItem.ImageOptions.Image = CType(resources.GetObject("DeleteRecordMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'PrintGridMenuItem
        '
        Me.PrintGridMenuItem.ImageOptions.Image = CType(resources.GetObject("PrintGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'PrintPreviewGridMenuItem
        '
        Me.PrintPreviewGridMenuItem.ImageOptions.Image = CType(resources.GetObject("PrintPreviewGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'ExportGridMenuItem
        '
        Me.ExportGridMenuItem.ImageOptions.Image = CType(resources.GetObject("ExportGridMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'RefreshDataMenuItem
        '
        Me.RefreshDataMenuItem.ImageOptions.Image = CType(resources.GetObject("RefreshDataMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'ResetLayoutMenuItem
        '
        Me.ResetLayoutMenuItem.ImageOptions.Image = CType(resources.GetObject("ResetLayoutMenuItem.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.CmbTranslationTypeID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbTranslationTypeIDCaption)
        Me.GroupControlFilters.Size = New System.Drawing.Size(961, 81)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbTranslationTypeIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbTranslationTypeID, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(863, 4)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(388, 114)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(745, 2)
        Me.GroupControlPrintOrExport.Size = New System.Drawing.Size(214, 62)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopCenter
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Controls.Add(Me.SimpleButtonCopyTo)
        Me.GroupControlMaintainButtons.Controls.Add(Me.PBarImportFromCsvFile)
        Me.GroupControlMaintainButtons.Controls.Add(Me.CmbCopyTranslationTypeID)
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(743, 62)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.CmbCopyTranslationTypeID, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.PBarImportFromCsvFile, 0)
        Me.GroupControlMaintainButtons.Controls.SetChildIndex(Me.SimpleButtonCopyTo, 0)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 337)
        Me.GroupControlBottom.Size = New System.Drawing.Size(961, 66)
        '
        'gridList
        '
        Me.gridList.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridList.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridList.Location = New System.Drawing.Point(0, 81)
        Me.gridList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riDateEditNoNull, Me.riFindText, Me.riReplaceText, Me.riTranslationTypeId})
        Me.gridList.Size = New System.Drawing.Size(961, 256)
        '
        'gvList
        '
        Me.gvList.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.Name = "colID"
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colFindText
        '
        Me.colFindText.Caption = "Find Text"
        Me.colFindText.Name = "colFindText"
        Me.colFindText.OptionsColumn.AllowEdit = False
        Me.colFindText.Visible = True
        Me.colFindText.VisibleIndex = 0
        Me.colFindText.Width = 80
        '
        'colReplaceText
        '
        Me.colReplaceText.Caption = "Replace Text"
        Me.colReplaceText.Name = "colReplaceText"
        Me.colReplaceText.OptionsColumn.AllowEdit = False
        Me.colReplaceText.Visible = True
        Me.colReplaceText.VisibleIndex = 1
        Me.colReplaceText.Width = 80
        '
        'colTranslationTypeIDName
        '
        Me.colTranslationTypeIDName.Caption = "Translation Type"
        Me.colTranslationTypeIDName.Name = "colTranslationTypeIDName"
        Me.colTranslationTypeIDName.OptionsColumn.AllowEdit = False
        Me.colTranslationTypeIDName.Width = 500
        '
        'colTranslationTypeID
        '
        Me.colTranslationTypeID.Caption = "Translation Type"
        Me.colTranslationTypeID.Name = "colTranslationTypeID"
        Me.colTranslationTypeID.OptionsColumn.AllowEdit = False
        Me.colTranslationTypeID.Visible = True
        Me.colTranslationTypeID.VisibleIndex = 2
        Me.colTranslationTypeID.Width = 500
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 500
        '
        'LblCmbTranslationTypeIDCaption
        '
        Me.LblCmbTranslationTypeIDCaption.Location = New System.Drawing.Point(18, 38)
        Me.LblCmbTranslationTypeIDCaption.Name = "LblCmbTranslationTypeIDCaption"
        Me.LblCmbTranslationTypeIDCaption.Size = New System.Drawing.Size(80, 13)
        Me.LblCmbTranslationTypeIDCaption.TabIndex = 0
        Me.LblCmbTranslationTypeIDCaption.Text = "&Translation Type"
        '
        'CmbTranslationTypeID
        '
        Me.CmbTranslationTypeID.Location = New System.Drawing.Point(148, 38)
        Me.CmbTranslationTypeID.Name = "CmbTranslationTypeID"
        Me.CmbTranslationTypeID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbTranslationTypeID.Properties.NullText = ""
        Me.CmbTranslationTypeID.Size = New System.Drawing.Size(312, 20)
        Me.CmbTranslationTypeID.TabIndex = 1
        '
        'CmbCopyTranslationTypeID
        '
        Me.CmbCopyTranslationTypeID.Location = New System.Drawing.Point(464, 6)
        Me.CmbCopyTranslationTypeID.Name = "CmbCopyTranslationTypeID"
        Me.CmbCopyTranslationTypeID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbCopyTranslationTypeID.Properties.NullText = ""
        Me.CmbCopyTranslationTypeID.Size = New System.Drawing.Size(224, 20)
        Me.CmbCopyTranslationTypeID.TabIndex = 12
        '
        'SimpleButtonCopyTo
        '
        Me.SimpleButtonCopyTo.Location = New System.Drawing.Point(349, 6)
        Me.SimpleButtonCopyTo.Name = "SimpleButtonCopyTo"
        Me.SimpleButtonCopyTo.Size = New System.Drawing.Size(109, 23)
        Me.SimpleButtonCopyTo.TabIndex = 13
        Me.SimpleButtonCopyTo.Text = "Copy Selected To:"
        '
        'PBarImportFromCsvFile
        '
        Me.PBarImportFromCsvFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBarImportFromCsvFile.EditValue = Nothing
        Me.PBarImportFromCsvFile.Location = New System.Drawing.Point(3, 34)
        Me.PBarImportFromCsvFile.Name = "PBarImportFromCsvFile"
        Me.PBarImportFromCsvFile.ReadOnly = False
        Me.PBarImportFromCsvFile.ShowText = False
        Me.PBarImportFromCsvFile.Size = New System.Drawing.Size(734, 20)
        Me.PBarImportFromCsvFile.TabIndex = 12
        Me.PBarImportFromCsvFile.Visible = False
        '
        'ImgColln
        '
        Me.ImgColln.ImageStream = CType(resources.GetObject("ImgColln.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImgColln.Images.SetKeyName(0, "export_16x16.png")
        Me.ImgColln.Images.SetKeyName(1, "addnewdatasource_16x16.png")
        '
        'riFindText
        '
        Me.riFindText.AutoHeight = False
        Me.riFindText.Name = "riFindText"
        '
        'riReplaceText
        '
        Me.riReplaceText.AutoHeight = False
        Me.riReplaceText.Name = "riReplaceText"
        '
        'riTranslationTypeId
        '
        Me.riTranslationTypeId.AutoHeight = False
        Me.riTranslationTypeId.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riTranslationTypeId.Name = "riTranslationTypeId"
        '
        'MinTranslationTextListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridEditable = True
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.Name = "MinTranslationTextListControl"
        Me.ShowSaveButton = True
        Me.Size = New System.Drawing.Size(961, 403)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbTranslationTypeID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbCopyTranslationTypeID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgColln, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riFindText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riReplaceText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riTranslationTypeId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFindText As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReplaceText As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTranslationTypeIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTranslationTypeID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbTranslationTypeIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbTranslationTypeID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents SimpleButtonCopyTo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CmbCopyTranslationTypeID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents PBarImportFromCsvFile As RsProgressControl
    Friend WithEvents ImgColln As DevExpress.Utils.ImageCollection
    Friend WithEvents riFindText As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents riReplaceText As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents riTranslationTypeId As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
End Class
