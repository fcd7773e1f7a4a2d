<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputSubscriptionListControl
    Inherits BaseListControl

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
        Me.colID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReportCriteriaControlIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReportCriteriaControlID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colOutputSubscriptionName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryMethodIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryMethodId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryFormatIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryFormatId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryPath = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLastRun = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryStatusIdName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeliveryStatusId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colLogEnabled = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReportCriteriaControlFilterArgumentIDName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colReportCriteriaControlFilterArgumentID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colInformation = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDeletedDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LblCmbReportCriteriaControlIDCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbReportCriteriaControlID = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDeliveryMethodIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDeliveryMethodId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDeliveryFormatIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDeliveryFormatId = New DevExpress.XtraEditors.LookUpEdit()
        Me.LblCmbDeliveryStatusIdCaption = New DevExpress.XtraEditors.LabelControl()
        Me.CmbDeliveryStatusId = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riDateEditNoNull.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.loadingGroup.SuspendLayout()
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlFilters.SuspendLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBottom.SuspendLayout()
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlMaintainButtons.SuspendLayout()
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlPrintOrExport.SuspendLayout()
        CType(Me.CmbReportCriteriaControlID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCmbReportCriteriaControlIDCaption
        '
        Me.LblCmbReportCriteriaControlIDCaption.Location = New System.Drawing.Point(16, 25)
        Me.LblCmbReportCriteriaControlIDCaption.Name = "LblCmbReportCriteriaControlIDCaption"
        Me.LblCmbReportCriteriaControlIDCaption.Size = New System.Drawing.Size(197, 23)
        Me.LblCmbReportCriteriaControlIDCaption.TabIndex = 0
        Me.LblCmbReportCriteriaControlIDCaption.Text = "&Report Criteria Control"
        '
        'CmbReportCriteriaControlID
        '
        Me.CmbReportCriteriaControlID.Location = New System.Drawing.Point(229, 25)
        Me.CmbReportCriteriaControlID.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbReportCriteriaControlID.Properties.NullText = ""
        Me.CmbReportCriteriaControlID.Name = "CmbReportCriteriaControlID"
        Me.CmbReportCriteriaControlID.Size = New System.Drawing.Size(530, 21)
        Me.CmbReportCriteriaControlID.TabIndex = 1
        Me.CmbReportCriteriaControlID.Text = ""
        '
        'LblCmbDeliveryMethodIdCaption
        '
        Me.LblCmbDeliveryMethodIdCaption.Location = New System.Drawing.Point(16, 51)
        Me.LblCmbDeliveryMethodIdCaption.Name = "LblCmbDeliveryMethodIdCaption"
        Me.LblCmbDeliveryMethodIdCaption.Size = New System.Drawing.Size(197, 23)
        Me.LblCmbDeliveryMethodIdCaption.TabIndex = 2
        Me.LblCmbDeliveryMethodIdCaption.Text = "&Delivery Method"
        '
        'CmbDeliveryMethodId
        '
        Me.CmbDeliveryMethodId.Location = New System.Drawing.Point(229, 51)
        Me.CmbDeliveryMethodId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryMethodId.Properties.NullText = ""
        Me.CmbDeliveryMethodId.Name = "CmbDeliveryMethodId"
        Me.CmbDeliveryMethodId.Size = New System.Drawing.Size(333, 21)
        Me.CmbDeliveryMethodId.TabIndex = 3
        Me.CmbDeliveryMethodId.Text = ""
        '
        'LblCmbDeliveryFormatIdCaption
        '
        Me.LblCmbDeliveryFormatIdCaption.Location = New System.Drawing.Point(16, 77)
        Me.LblCmbDeliveryFormatIdCaption.Name = "LblCmbDeliveryFormatIdCaption"
        Me.LblCmbDeliveryFormatIdCaption.Size = New System.Drawing.Size(197, 23)
        Me.LblCmbDeliveryFormatIdCaption.TabIndex = 4
        Me.LblCmbDeliveryFormatIdCaption.Text = "D&elivery Format"
        '
        'CmbDeliveryFormatId
        '
        Me.CmbDeliveryFormatId.Location = New System.Drawing.Point(229, 77)
        Me.CmbDeliveryFormatId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryFormatId.Properties.NullText = ""
        Me.CmbDeliveryFormatId.Name = "CmbDeliveryFormatId"
        Me.CmbDeliveryFormatId.Size = New System.Drawing.Size(333, 21)
        Me.CmbDeliveryFormatId.TabIndex = 5
        Me.CmbDeliveryFormatId.Text = ""
        '
        'LblCmbDeliveryStatusIdCaption
        '
        Me.LblCmbDeliveryStatusIdCaption.Location = New System.Drawing.Point(16, 103)
        Me.LblCmbDeliveryStatusIdCaption.Name = "LblCmbDeliveryStatusIdCaption"
        Me.LblCmbDeliveryStatusIdCaption.Size = New System.Drawing.Size(197, 23)
        Me.LblCmbDeliveryStatusIdCaption.TabIndex = 6
        Me.LblCmbDeliveryStatusIdCaption.Text = "De&livery Status"
        '
        'CmbDeliveryStatusId
        '
        Me.CmbDeliveryStatusId.Location = New System.Drawing.Point(229, 103)
        Me.CmbDeliveryStatusId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbDeliveryStatusId.Properties.NullText = ""
        Me.CmbDeliveryStatusId.Name = "CmbDeliveryStatusId"
        Me.CmbDeliveryStatusId.Size = New System.Drawing.Size(333, 21)
        Me.CmbDeliveryStatusId.TabIndex = 7
        Me.CmbDeliveryStatusId.Text = ""
        '
        'CheckEditHideDeleted
        '
        Me.CheckEditHideDeleted.Location = New System.Drawing.Point(389, 4)
        '
        'riDateEditNoNull
        '
        Me.riDateEditNoNull.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'loadingGroup
        '
        Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loadingGroup.AppearanceCaption.Options.UseFont = True
        '
        'GroupControlFilters
        '
        Me.GroupControlFilters.Controls.Add(Me.LblCmbReportCriteriaControlIDCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbReportCriteriaControlID)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbDeliveryMethodIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbDeliveryMethodId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbDeliveryFormatIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbDeliveryFormatId)
        Me.GroupControlFilters.Controls.Add(Me.LblCmbDeliveryStatusIdCaption)
        Me.GroupControlFilters.Controls.Add(Me.CmbDeliveryStatusId)
        Me.GroupControlFilters.Size = New System.Drawing.Size(486, 129)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbReportCriteriaControlIDCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbReportCriteriaControlID, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbDeliveryMethodIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbDeliveryMethodId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbDeliveryFormatIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbDeliveryFormatId, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbDeliveryStatusIdCaption, 0)
        Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbDeliveryStatusId, 0)
        '
        'GroupControlMaintainButtons
        '
        Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(279, 24)
        '
        'GroupControlPrintOrExport
        '
        Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(281, 2)
        '
        'colID
        '
        Me.colID.Caption = "ID"
        Me.colID.FieldName = "ID"
        Me.colID.Name = "colID"
        Me.colID.Visible = False
        Me.colID.VisibleIndex = -1
        Me.colID.OptionsColumn.ReadOnly = True
        '
        'colReportCriteriaControlIDName
        '
        Me.colReportCriteriaControlIDName.Caption = "Report Criteria Control"
        Me.colReportCriteriaControlIDName.FieldName = "ReportCriteriaControlID"
        Me.colReportCriteriaControlIDName.Name = "colReportCriteriaControlIDName"
        Me.colReportCriteriaControlIDName.VisibleIndex = -1
        Me.colReportCriteriaControlIDName.Width = 1000
        Me.colReportCriteriaControlIDName.OptionsColumn.AllowEdit = False
        '
        'colReportCriteriaControlID
        '
        Me.colReportCriteriaControlID.Caption = "Report Criteria Control"
        Me.colReportCriteriaControlID.FieldName = "Report Criteria Control"
        Me.colReportCriteriaControlID.Name = "colReportCriteriaControlID"
        Me.colReportCriteriaControlID.VisibleIndex = 0
        Me.colReportCriteriaControlID.Width = 1000
        Me.colReportCriteriaControlID.OptionsColumn.AllowEdit = False
        '
        'colOutputSubscriptionName
        '
        Me.colOutputSubscriptionName.Caption = "Name"
        Me.colOutputSubscriptionName.FieldName = "Name"
        Me.colOutputSubscriptionName.Name = "colOutputSubscriptionName"
        Me.colOutputSubscriptionName.VisibleIndex = 1
        Me.colOutputSubscriptionName.Width = 1000
        Me.colOutputSubscriptionName.OptionsColumn.AllowEdit = False
        '
        'colDeliveryMethodIdName
        '
        Me.colDeliveryMethodIdName.Caption = "Delivery Method"
        Me.colDeliveryMethodIdName.FieldName = "DeliveryMethodId"
        Me.colDeliveryMethodIdName.Name = "colDeliveryMethodIdName"
        Me.colDeliveryMethodIdName.VisibleIndex = -1
        Me.colDeliveryMethodIdName.Width = 500
        Me.colDeliveryMethodIdName.OptionsColumn.AllowEdit = False
        '
        'colDeliveryMethodId
        '
        Me.colDeliveryMethodId.Caption = "Delivery Method"
        Me.colDeliveryMethodId.FieldName = "Delivery Method"
        Me.colDeliveryMethodId.Name = "colDeliveryMethodId"
        Me.colDeliveryMethodId.VisibleIndex = 2
        Me.colDeliveryMethodId.Width = 500
        Me.colDeliveryMethodId.OptionsColumn.AllowEdit = False
        '
        'colDeliveryFormatIdName
        '
        Me.colDeliveryFormatIdName.Caption = "Delivery Format"
        Me.colDeliveryFormatIdName.FieldName = "DeliveryFormatId"
        Me.colDeliveryFormatIdName.Name = "colDeliveryFormatIdName"
        Me.colDeliveryFormatIdName.VisibleIndex = -1
        Me.colDeliveryFormatIdName.Width = 500
        Me.colDeliveryFormatIdName.OptionsColumn.AllowEdit = False
        '
        'colDeliveryFormatId
        '
        Me.colDeliveryFormatId.Caption = "Delivery Format"
        Me.colDeliveryFormatId.FieldName = "Delivery Format"
        Me.colDeliveryFormatId.Name = "colDeliveryFormatId"
        Me.colDeliveryFormatId.VisibleIndex = 3
        Me.colDeliveryFormatId.Width = 500
        Me.colDeliveryFormatId.OptionsColumn.AllowEdit = False
        '
        'colDeliveryPath
        '
        Me.colDeliveryPath.Caption = "Delivery Path"
        Me.colDeliveryPath.FieldName = "Delivery Path"
        Me.colDeliveryPath.Name = "colDeliveryPath"
        Me.colDeliveryPath.VisibleIndex = 4
        Me.colDeliveryPath.Width = 500
        Me.colDeliveryPath.OptionsColumn.AllowEdit = False
        '
        'colLastRun
        '
        Me.colLastRun.Caption = "Last Run"
        Me.colLastRun.FieldName = "Last Run"
        Me.colLastRun.Name = "colLastRun"
        Me.colLastRun.VisibleIndex = 5
        Me.colLastRun.Width = 500
        Me.colLastRun.OptionsColumn.AllowEdit = False
        '
        'colDeliveryStatusIdName
        '
        Me.colDeliveryStatusIdName.Caption = "Delivery Status"
        Me.colDeliveryStatusIdName.FieldName = "DeliveryStatusId"
        Me.colDeliveryStatusIdName.Name = "colDeliveryStatusIdName"
        Me.colDeliveryStatusIdName.VisibleIndex = -1
        Me.colDeliveryStatusIdName.Width = 500
        Me.colDeliveryStatusIdName.OptionsColumn.AllowEdit = False
        '
        'colDeliveryStatusId
        '
        Me.colDeliveryStatusId.Caption = "Delivery Status"
        Me.colDeliveryStatusId.FieldName = "Delivery Status"
        Me.colDeliveryStatusId.Name = "colDeliveryStatusId"
        Me.colDeliveryStatusId.VisibleIndex = 6
        Me.colDeliveryStatusId.Width = 500
        Me.colDeliveryStatusId.OptionsColumn.AllowEdit = False
        '
        'colLogEnabled
        '
        Me.colLogEnabled.Caption = "Log Enabled"
        Me.colLogEnabled.FieldName = "Log Enabled"
        Me.colLogEnabled.Name = "colLogEnabled"
        Me.colLogEnabled.VisibleIndex = 7
        Me.colLogEnabled.Width = 500
        Me.colLogEnabled.OptionsColumn.AllowEdit = False
        '
        'colReportCriteriaControlFilterArgumentIDName
        '
        Me.colReportCriteriaControlFilterArgumentIDName.Caption = "Report Criteria Control Filter Argument"
        Me.colReportCriteriaControlFilterArgumentIDName.FieldName = "ReportCriteriaControlFilterArgumentID"
        Me.colReportCriteriaControlFilterArgumentIDName.Name = "colReportCriteriaControlFilterArgumentIDName"
        Me.colReportCriteriaControlFilterArgumentIDName.VisibleIndex = -1
        Me.colReportCriteriaControlFilterArgumentIDName.Width = 2500
        Me.colReportCriteriaControlFilterArgumentIDName.OptionsColumn.AllowEdit = False
        '
        'colReportCriteriaControlFilterArgumentID
        '
        Me.colReportCriteriaControlFilterArgumentID.Caption = "Report Criteria Control Filter Argument"
        Me.colReportCriteriaControlFilterArgumentID.FieldName = "Report Criteria Control Filter Argument"
        Me.colReportCriteriaControlFilterArgumentID.Name = "colReportCriteriaControlFilterArgumentID"
        Me.colReportCriteriaControlFilterArgumentID.VisibleIndex = 8
        Me.colReportCriteriaControlFilterArgumentID.Width = 2500
        Me.colReportCriteriaControlFilterArgumentID.OptionsColumn.AllowEdit = False
        '
        'colInformation
        '
        Me.colInformation.Caption = "Information"
        Me.colInformation.FieldName = "Information"
        Me.colInformation.Name = "colInformation"
        Me.colInformation.VisibleIndex = 9
        Me.colInformation.Width = 2500
        Me.colInformation.OptionsColumn.AllowEdit = False
        '
        'colDeletedDate
        '
        Me.colDeletedDate.Caption = "Deleted Date"
        Me.colDeletedDate.FieldName = "Deleted Date"
        Me.colDeletedDate.Name = "colDeletedDate"
        Me.colDeletedDate.VisibleIndex = 10
        Me.colDeletedDate.Width = 2500
        Me.colDeletedDate.OptionsColumn.AllowEdit = False
        '
        'colConcurTimeStamp
        '
        Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
        Me.colConcurTimeStamp.FieldName = "Concur Time Stamp"
        Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
        Me.colConcurTimeStamp.VisibleIndex = -1
        Me.colConcurTimeStamp.Width = 2500
        Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
        '
        'gvList
        '
        Me.gvList.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gvList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gvList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colID, Me.colReportCriteriaControlIDName, Me.colReportCriteriaControlID, Me.colOutputSubscriptionName, Me.colDeliveryMethodIdName, Me.colDeliveryMethodId, Me.colDeliveryFormatIdName, Me.colDeliveryFormatId, Me.colDeliveryPath, Me.colLastRun, Me.colDeliveryStatusIdName, Me.colDeliveryStatusId, Me.colLogEnabled, Me.colReportCriteriaControlFilterArgumentIDName, Me.colReportCriteriaControlFilterArgumentID, Me.colInformation, Me.colDeletedDate, Me.colConcurTimeStamp})
        Me.gvList.OptionsBehavior.Editable = False
        Me.gvList.OptionsView.ColumnAutoWidth = False
        Me.gvList.OptionsView.ShowAutoFilterRow = True
        '
        'OutputSubscriptionListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "OutputSubscriptionListControl"
        Me.Size = New System.Drawing.Size(486, 481)
        Me.ReadOnly = False
        Me.ShowFilters = True
        CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.loadingGroup.ResumeLayout(False)
        CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlFilters.ResumeLayout(False)
        Me.GroupControlFilters.PerformLayout()
        CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBottom.ResumeLayout(False)
        CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlMaintainButtons.ResumeLayout(False)
        CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlPrintOrExport.ResumeLayout(False)
        CType(Me.CmbReportCriteriaControlID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryMethodId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryFormatId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbDeliveryStatusId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colOutputSubscriptionName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryMethodIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryMethodId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryFormatIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryFormatId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryPath As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLastRun As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryStatusIdName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeliveryStatusId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colLogEnabled As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlFilterArgumentIDName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colReportCriteriaControlFilterArgumentID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInformation As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeletedDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LblCmbReportCriteriaControlIDCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbReportCriteriaControlID As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbDeliveryMethodIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryMethodId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbDeliveryFormatIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryFormatId As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbDeliveryStatusIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbDeliveryStatusId As DevExpress.XtraEditors.LookUpEdit

End Class
