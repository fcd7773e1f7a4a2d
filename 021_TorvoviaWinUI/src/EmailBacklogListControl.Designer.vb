<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class EmailBacklogListControl
    Inherits Torvovia.WinUI.BaseListControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        objObjectEvents = Nothing
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailBacklogListControl))
        Me.colId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDateEmailed = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFromAddress = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colToAddress = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSubject = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBody = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEmailBacklogStatus = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCcAddress = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBccAddress = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBodyIsHtml = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.rsDtrDateEmailed = New Torvovia.WinUI.rsDateRangeControl()
        Me.LblTxtEmailBacklogStatusCaption = New DevExpress.XtraEditors.LabelControl()
        Me.rsDtrCreatedDateTime = New Torvovia.WinUI.rsDateRangeControl()
        Me.cmbStatusId = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsDtrDateEmailed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rsDtrCreatedDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbStatusId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btnEdit
        '
        Me.btnEdit.ImageOptions.Image = CType(resources.GetObject("btnEdit.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnAdd
        '
        Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
        '
        'btnPrint
        '
        Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'btnPreview
        '
        Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'btnDelete
        '
        Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
        Me.GroupControlFilters.Controls.Add(Me.cmbStatusId)
        Me.GroupControlFilters.Controls.Add(Me.rsDtrCreatedDateTime)
        Me.GroupControlFilters.Controls.Add(Me.LblTxtEmailBacklogStatusCaption)
        Me.GroupControlFilters.Controls.Add(Me.rsDtrDateEmailed)
        Me.GroupControlFilters.Size = New System.Drawing.Size(664, 154)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CheckEditHideDeleted, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.rsDtrDateEmailed, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblTxtEmailBacklogStatusCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.rsDtrCreatedDateTime, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.cmbStatusId, 0)
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(565, 1)
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        Me.loadingGroup.Location = New System.Drawing.Point(282, 114)
        '
        'GroupControlBottom
        '
        Me.GroupControlBottom.Location = New System.Drawing.Point(0, 599)
        Me.GroupControlBottom.Size = New System.Drawing.Size(664, 34)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(450, 34)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(450, 0)
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleRight
        '
        'colId
        '
        Me.colId.Caption = "ID"
        Me.colId.FieldName = "ID"
        Me.colId.Name = "colId"
        Me.colId.OptionsColumn.ReadOnly = True
        '
        'colDateEmailed
        '
        Me.colDateEmailed.Caption = "Date Emailed"
        Me.colDateEmailed.FieldName = "Date Emailed"
        Me.colDateEmailed.Name = "colDateEmailed"
        Me.colDateEmailed.OptionsColumn.AllowEdit = False
        Me.colDateEmailed.Visible = True
        Me.colDateEmailed.VisibleIndex = 0
        Me.colDateEmailed.Width = 80
        '
        'colFromAddress
        '
        Me.colFromAddress.Caption = "From Address"
        Me.colFromAddress.FieldName = "From Address"
        Me.colFromAddress.Name = "colFromAddress"
        Me.colFromAddress.OptionsColumn.AllowEdit = False
        Me.colFromAddress.Visible = True
        Me.colFromAddress.VisibleIndex = 1
        Me.colFromAddress.Width = 80
        '
        'colToAddress
        '
        Me.colToAddress.Caption = "To Address"
        Me.colToAddress.FieldName = "To Address"
        Me.colToAddress.Name = "colToAddress"
        Me.colToAddress.OptionsColumn.AllowEdit = False
        Me.colToAddress.Visible = True
        Me.colToAddress.VisibleIndex = 2
        Me.colToAddress.Width = 80
        '
        'colSubject
        '
        Me.colSubject.Caption = "Subject"
        Me.colSubject.FieldName = "Subject"
        Me.colSubject.Name = "colSubject"
        Me.colSubject.OptionsColumn.AllowEdit = False
        Me.colSubject.Visible = True
        Me.colSubject.VisibleIndex = 3
        Me.colSubject.Width = 80
        '
        'colBody
        '
        Me.colBody.Caption = "Body"
        Me.colBody.FieldName = "Body"
        Me.colBody.Name = "colBody"
        Me.colBody.OptionsColumn.AllowEdit = False
        Me.colBody.Visible = True
        Me.colBody.VisibleIndex = 4
        Me.colBody.Width = 80
        '
        'colEmailBacklogStatus
        '
        Me.colEmailBacklogStatus.Caption = "Status"
        Me.colEmailBacklogStatus.FieldName = "Status"
        Me.colEmailBacklogStatus.Name = "colEmailBacklogStatus"
        Me.colEmailBacklogStatus.OptionsColumn.AllowEdit = False
        Me.colEmailBacklogStatus.Visible = True
        Me.colEmailBacklogStatus.VisibleIndex = 5
        Me.colEmailBacklogStatus.Width = 80
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        Me.colDeletedDate.Visible = True
        Me.colDeletedDate.VisibleIndex = 6
        Me.colDeletedDate.Width = 80
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        Me.colConcurTimeStamp.Width = 80
        '
        'colCcAddress
        '
        Me.colCcAddress.Caption = "Cc Address"
        Me.colCcAddress.FieldName = "Cc Address"
        Me.colCcAddress.Name = "colCcAddress"
        Me.colCcAddress.OptionsColumn.AllowEdit = False
        Me.colCcAddress.Visible = True
        Me.colCcAddress.VisibleIndex = 7
        Me.colCcAddress.Width = 80
        '
        'colBccAddress
        '
        Me.colBccAddress.Caption = "Bcc Address"
        Me.colBccAddress.FieldName = "Bcc Address"
        Me.colBccAddress.Name = "colBccAddress"
        Me.colBccAddress.OptionsColumn.AllowEdit = False
        Me.colBccAddress.Visible = True
        Me.colBccAddress.VisibleIndex = 8
        Me.colBccAddress.Width = 80
        '
        'colBodyIsHtml
        '
        Me.colBodyIsHtml.Caption = "Body Is Html"
        Me.colBodyIsHtml.FieldName = "Body Is Html"
        Me.colBodyIsHtml.Name = "colBodyIsHtml"
        Me.colBodyIsHtml.OptionsColumn.AllowEdit = False
        Me.colBodyIsHtml.Visible = True
        Me.colBodyIsHtml.VisibleIndex = 9
        Me.colBodyIsHtml.Width = 80
        '
        'rsDtrDateEmailed
        '
        Me.rsDtrDateEmailed.CaptionText = "Date Emailed"
        Me.rsDtrDateEmailed.FromTimeChecked = False
        Me.rsDtrDateEmailed.LeftPadding = 3
        Me.rsDtrDateEmailed.Location = New System.Drawing.Point(206, 26)
        Me.rsDtrDateEmailed.Name = "rsDtrDateEmailed"
        Me.rsDtrDateEmailed.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrDateEmailed.ShowTimes = False
        Me.rsDtrDateEmailed.Size = New System.Drawing.Size(223, 115)
        Me.rsDtrDateEmailed.TabIndex = 0
        Me.rsDtrDateEmailed.ToTimeChecked = False
        '
        'LblTxtEmailBacklogStatusCaption
        '
        Me.LblTxtEmailBacklogStatusCaption.Location = New System.Drawing.Point(12, 35)
        Me.LblTxtEmailBacklogStatusCaption.Name = "LblTxtEmailBacklogStatusCaption"
        Me.LblTxtEmailBacklogStatusCaption.Size = New System.Drawing.Size(31, 13)
        Me.LblTxtEmailBacklogStatusCaption.TabIndex = 1
        Me.LblTxtEmailBacklogStatusCaption.Text = "&Status"
        '
        'rsDtrCreatedDateTime
        '
        Me.rsDtrCreatedDateTime.CaptionText = "Created Date Time"
        Me.rsDtrCreatedDateTime.FromTimeChecked = False
        Me.rsDtrCreatedDateTime.LeftPadding = 3
        Me.rsDtrCreatedDateTime.Location = New System.Drawing.Point(435, 26)
        Me.rsDtrCreatedDateTime.Name = "rsDtrCreatedDateTime"
        Me.rsDtrCreatedDateTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.rsDtrCreatedDateTime.ShowTimes = False
        Me.rsDtrCreatedDateTime.Size = New System.Drawing.Size(223, 115)
        Me.rsDtrCreatedDateTime.TabIndex = 3
        Me.rsDtrCreatedDateTime.ToTimeChecked = False
        '
        'cmbStatusId
        '
        Me.cmbStatusId.Location = New System.Drawing.Point(90, 32)
        Me.cmbStatusId.Name = "cmbStatusId"
        Me.cmbStatusId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbStatusId.Size = New System.Drawing.Size(100, 20)
        Me.cmbStatusId.TabIndex = 13
        '
        'EmailBacklogListControl
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.Mode = Application.ListFormMode.Normal
        Me.Name = "EmailBacklogListControl"
        Me.Size = New System.Drawing.Size(664, 633)
        CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsDtrDateEmailed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rsDtrCreatedDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbStatusId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents colId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDateEmailed As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFromAddress As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colToAddress As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSubject As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBody As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEmailBacklogStatus As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCcAddress As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBccAddress As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBodyIsHtml As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents rsDtrDateEmailed As Torvovia.WinUI.rsDateRangeControl
    Friend WithEvents LblTxtEmailBacklogStatusCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rsDtrCreatedDateTime As Torvovia.WinUI.rsDateRangeControl
    Friend WithEvents cmbStatusId As DevExpress.XtraEditors.LookUpEdit
End Class
