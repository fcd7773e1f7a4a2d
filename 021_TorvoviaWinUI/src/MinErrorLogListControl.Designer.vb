<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class MinErrorLogListControl
   Inherits Torvovia.WinUI.BaseDapperListControl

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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Torvovia.WinUI.ErrorLogListControl))
      Me.colId = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colErrorTime = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colAppUserIdName = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colUserName = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colMachineName = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colApplicationVersion = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colExceptionType = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colErrorMessage = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colSubmitted = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.colConcurTimeStamp = New DevExpress.XtraGrid.Columns.GridColumn()
      Me.LblDtpErrorTimeCaption = New DevExpress.XtraEditors.LabelControl()
      Me.rsDtrErrorTime = New Torvovia.WinUI.rsDateRangeControl()
      Me.LblCmbAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
      Me.CmbAppUserId = New DevExpress.XtraEditors.LookUpEdit()
      Me.ChkSubmitted = New DevExpress.XtraEditors.CheckEdit()
      CType(Me.riDateEditNoNull, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.riDateEditNoNull.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.BaseListGridPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.GroupControlFilters, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupControlFilters.SuspendLayout()
      CType(Me.CheckEditHideDeleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.loadingGroup, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.loadingGroup.SuspendLayout()
      CType(Me.pbLoadingImage, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupControlPrintOrExport.SuspendLayout()
      CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupControlMaintainButtons.SuspendLayout()
      CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.GroupControlBottom.SuspendLayout()
      CType(Me.rsDtrErrorTime, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ChkSubmitted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
      'btnPrint
      '
      Me.btnPrint.ImageOptions.Image = CType(resources.GetObject("btnPrint.ImageOptions.Image"), System.Drawing.Image)
      Me.btnPrint.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
      '
      'btnPreview
      '
      Me.btnPreview.ImageOptions.Image = CType(resources.GetObject("btnPreview.ImageOptions.Image"), System.Drawing.Image)
      Me.btnPreview.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
      '
      'btnDelete
      '
      Me.btnDelete.ImageOptions.Image = CType(resources.GetObject("btnDelete.ImageOptions.Image"), System.Drawing.Image)
      '
      'GroupControlFilters
      '
      Me.GroupControlFilters.CaptionImageOptions.Image = CType(resources.GetObject("GroupControlFilters.CaptionImageOptions.Image"), System.Drawing.Image)
      Me.GroupControlFilters.Controls.Add(Me.ChkSubmitted)
      Me.GroupControlFilters.Controls.Add(Me.CmbAppUserId)
      Me.GroupControlFilters.Controls.Add(Me.LblCmbAppUserIdCaption)
      Me.GroupControlFilters.Controls.Add(Me.rsDtrErrorTime)
      Me.GroupControlFilters.Controls.Add(Me.LblDtpErrorTimeCaption)
      Me.GroupControlFilters.Size = New System.Drawing.Size(699, 119)
      Me.GroupControlFilters.Controls.SetChildIndex(Me.LblDtpErrorTimeCaption, 0)
      Me.GroupControlFilters.Controls.SetChildIndex(Me.rsDtrErrorTime, 0)
      Me.GroupControlFilters.Controls.SetChildIndex(Me.LblCmbAppUserIdCaption, 0)
      Me.GroupControlFilters.Controls.SetChildIndex(Me.CmbAppUserId, 0)
      Me.GroupControlFilters.Controls.SetChildIndex(Me.ChkSubmitted, 0)
      '
      'CheckEditHideDeleted
      '
      Me.CheckEditHideDeleted.Location = New System.Drawing.Point(601, 3)
      Me.CheckEditHideDeleted.Size = New System.Drawing.Size(93, 20)
      '
      'loadingGroup
      '
      Me.loadingGroup.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.loadingGroup.AppearanceCaption.Options.UseFont = True
      Me.loadingGroup.Location = New System.Drawing.Point(299, 114)
      '
      'btnSave
      '
      Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
      '
      'GroupControlPrintOrExport
      '
      Me.GroupControlPrintOrExport.Location = New System.Drawing.Point(483, 2)
      '
      'btnRefresh
      '
      Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
      Me.btnRefresh.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
      '
      'btnAdd
      '
      Me.btnAdd.ImageOptions.Image = CType(resources.GetObject("btnAdd.ImageOptions.Image"), System.Drawing.Image)
      '
      'GroupControlMaintainButtons
      '
      Me.GroupControlMaintainButtons.Size = New System.Drawing.Size(481, 34)
      '
      'GroupControlBottom
      '
      Me.GroupControlBottom.Location = New System.Drawing.Point(0, 505)
      Me.GroupControlBottom.Size = New System.Drawing.Size(699, 38)
      '
      'colId
      '
      Me.colId.Caption = "ID"
      Me.colId.FieldName = "Id"
      Me.colId.Name = "colId"
      Me.colId.OptionsColumn.ReadOnly = True
      '
      'colErrorTime
      '
      Me.colErrorTime.Caption = "Error Time"
      Me.colErrorTime.FieldName = "ErrorTime"
      Me.colErrorTime.Name = "colErrorTime"
      Me.colErrorTime.OptionsColumn.AllowEdit = False
      Me.colErrorTime.Visible = True
      Me.colErrorTime.VisibleIndex = 0
      Me.colErrorTime.Width = 80
      '
      'colAppUserIdName
      '
      Me.colAppUserIdName.Caption = "App User"
      Me.colAppUserIdName.FieldName = "AppUserId"
      Me.colAppUserIdName.Name = "colAppUserIdName"
      Me.colAppUserIdName.OptionsColumn.AllowEdit = False
      Me.colAppUserIdName.Width = 1000
      '
      'colAppUserId
      '
      Me.colAppUserId.Caption = "App User"
      Me.colAppUserId.FieldName = "AppUserId"
      Me.colAppUserId.Name = "colAppUserId"
      Me.colAppUserId.OptionsColumn.AllowEdit = False
      Me.colAppUserId.Visible = True
      Me.colAppUserId.VisibleIndex = 1
      Me.colAppUserId.Width = 1000
      '
      'colUserName
      '
      Me.colUserName.Caption = "User Name"
      Me.colUserName.FieldName = "UserName"
      Me.colUserName.Name = "colUserName"
      Me.colUserName.OptionsColumn.AllowEdit = False
      Me.colUserName.Visible = True
      Me.colUserName.VisibleIndex = 2
      Me.colUserName.Width = 1000
      '
      'colMachineName
      '
      Me.colMachineName.Caption = "Machine Name"
      Me.colMachineName.FieldName = "MachineName"
      Me.colMachineName.Name = "colMachineName"
      Me.colMachineName.OptionsColumn.AllowEdit = False
      Me.colMachineName.Visible = True
      Me.colMachineName.VisibleIndex = 3
      Me.colMachineName.Width = 1000
      '
      'colApplicationVersion
      '
      Me.colApplicationVersion.Caption = "Application Version"
      Me.colApplicationVersion.FieldName = "ApplicationVersion"
      Me.colApplicationVersion.Name = "colApplicationVersion"
      Me.colApplicationVersion.OptionsColumn.AllowEdit = False
      Me.colApplicationVersion.Visible = True
      Me.colApplicationVersion.VisibleIndex = 4
      Me.colApplicationVersion.Width = 1000
      '
      'colExceptionType
      '
      Me.colExceptionType.Caption = "Exception Type"
      Me.colExceptionType.FieldName = "ExceptionType"
      Me.colExceptionType.Name = "colExceptionType"
      Me.colExceptionType.OptionsColumn.AllowEdit = False
      Me.colExceptionType.Visible = True
      Me.colExceptionType.VisibleIndex = 5
      Me.colExceptionType.Width = 1000
      '
      'colErrorMessage
      '
      Me.colErrorMessage.Caption = "Error Message"
      Me.colErrorMessage.FieldName = "ErrorMessage"
      Me.colErrorMessage.Name = "colErrorMessage"
      Me.colErrorMessage.OptionsColumn.AllowEdit = False
      Me.colErrorMessage.Visible = True
      Me.colErrorMessage.VisibleIndex = 6
      Me.colErrorMessage.Width = 1000
      '
      'colSubmitted
      '
      Me.colSubmitted.Caption = "Submitted"
      Me.colSubmitted.FieldName = "Submitted"
      Me.colSubmitted.Name = "colSubmitted"
      Me.colSubmitted.OptionsColumn.AllowEdit = False
      Me.colSubmitted.Visible = True
      Me.colSubmitted.VisibleIndex = 7
      Me.colSubmitted.Width = 1000
      '
      'colConcurTimeStamp
      '
      Me.colConcurTimeStamp.Caption = "Concur Time Stamp"
      Me.colConcurTimeStamp.FieldName = "ConcurTimeStamp"
      Me.colConcurTimeStamp.Name = "colConcurTimeStamp"
      Me.colConcurTimeStamp.OptionsColumn.AllowEdit = False
      Me.colConcurTimeStamp.Width = 1000
      '
      'LblDtpErrorTimeCaption
      '
      Me.LblDtpErrorTimeCaption.Location = New System.Drawing.Point(0, 0)
      Me.LblDtpErrorTimeCaption.Name = "LblDtpErrorTimeCaption"
      Me.LblDtpErrorTimeCaption.Size = New System.Drawing.Size(0, 13)
      Me.LblDtpErrorTimeCaption.TabIndex = 12
      '
      'rsDtrErrorTime
      '
      Me.rsDtrErrorTime.CaptionText = "Error Time"
      Me.rsDtrErrorTime.FromTimeChecked = False
      Me.rsDtrErrorTime.LeftPadding = 3
      Me.rsDtrErrorTime.Location = New System.Drawing.Point(16, 25)
      Me.rsDtrErrorTime.Name = "rsDtrErrorTime"
      Me.rsDtrErrorTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 4)
      Me.rsDtrErrorTime.ShowDynamicRangeSelection = False
      Me.rsDtrErrorTime.ShowIso = False
      Me.rsDtrErrorTime.ShowTimes = False
      Me.rsDtrErrorTime.Size = New System.Drawing.Size(157, 85)
      Me.rsDtrErrorTime.TabIndex = 0
      Me.rsDtrErrorTime.ToTimeChecked = False
      '
      'LblCmbAppUserIdCaption
      '
      Me.LblCmbAppUserIdCaption.Location = New System.Drawing.Point(211, 48)
      Me.LblCmbAppUserIdCaption.Name = "LblCmbAppUserIdCaption"
      Me.LblCmbAppUserIdCaption.Size = New System.Drawing.Size(44, 13)
      Me.LblCmbAppUserIdCaption.TabIndex = 1
      Me.LblCmbAppUserIdCaption.Text = "&App User"
      '
      'CmbAppUserId
      '
      Me.CmbAppUserId.Location = New System.Drawing.Point(304, 45)
      Me.CmbAppUserId.Name = "CmbAppUserId"
      Me.CmbAppUserId.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
      Me.CmbAppUserId.Properties.NullText = ""
      Me.CmbAppUserId.Size = New System.Drawing.Size(229, 20)
      Me.CmbAppUserId.TabIndex = 2
      '
      'ChkSubmitted
      '
      Me.ChkSubmitted.Location = New System.Drawing.Point(304, 71)
      Me.ChkSubmitted.Name = "ChkSubmitted"
      Me.ChkSubmitted.Properties.Caption = "Submitted"
      Me.ChkSubmitted.Size = New System.Drawing.Size(72, 20)
      Me.ChkSubmitted.TabIndex = 3
      '
      'ErrorLogListControl
      '
      Me.Appearance.BackColor = System.Drawing.SystemColors.Control
      Me.Appearance.Options.UseBackColor = True
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.GridLayoutPreserve = GridLayoutPeserveOption.Off
      Me.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
      Me.Name = "ErrorLogListControl"
      Me.Size = New System.Drawing.Size(699, 543)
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
      CType(Me.GroupControlPrintOrExport, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupControlPrintOrExport.ResumeLayout(False)
      CType(Me.PopupMenuExport, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.GroupControlMaintainButtons, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupControlMaintainButtons.ResumeLayout(False)
      CType(Me.GroupControlBottom, System.ComponentModel.ISupportInitialize).EndInit()
      Me.GroupControlBottom.ResumeLayout(False)
      CType(Me.rsDtrErrorTime, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.CmbAppUserId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ChkSubmitted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents colId As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colErrorTime As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colAppUserIdName As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colAppUserId As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colUserName As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colMachineName As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colApplicationVersion As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colExceptionType As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colErrorMessage As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colSubmitted As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents colConcurTimeStamp As DevExpress.XtraGrid.Columns.GridColumn
   Friend WithEvents LblDtpErrorTimeCaption As DevExpress.XtraEditors.LabelControl
   Friend WithEvents rsDtrErrorTime As WinUI.rsDateRangeControl
   Friend WithEvents LblCmbAppUserIdCaption As DevExpress.XtraEditors.LabelControl
   Friend WithEvents CmbAppUserId As DevExpress.XtraEditors.LookUpEdit
   Friend WithEvents ChkSubmitted As DevExpress.XtraEditors.CheckEdit
   Protected Friend WithEvents DeleteOlderThanButton As DevExpress.XtraEditors.SimpleButton
   Protected Friend WithEvents DeleteSubmittedButton As DevExpress.XtraEditors.SimpleButton

End Class
