<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditActionEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuditActionEdit))
        Me.TxtAuditActionName = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtAuditActionNameCaption = New DevExpress.XtraEditors.LabelControl()
        Me.DtpDeletedDate = New DevExpress.XtraEditors.DateEdit()
        Me.LblDtpDeletedDateCaption = New DevExpress.XtraEditors.LabelControl()
        Me.AppObjectAuditActionToRecordListControl1 = New Torvovia.WinUI.AppObjectAuditActionToRecordListControl()
        Me.XtraTabPageAudit = New DevExpress.XtraTab.XtraTabPage()
        Me.AuditListControl1 = New Torvovia.WinUI.AuditListControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAuditActionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDeletedDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppObjectAuditActionToRecordListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageAudit.SuspendLayout()
        CType(Me.AuditListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 527)
        Me.PanelControlButtons.Size = New System.Drawing.Size(784, 35)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(702, 7)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(623, 7)
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(698, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(619, 7)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(544, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 340)
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(784, 222)
        Me.XtraTabCtrlBase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageAudit})
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPageAudit, 0)
        Me.XtraTabCtrlBase.Controls.SetChildIndex(Me.XtraTabPage1, 0)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.AppObjectAuditActionToRecordListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(778, 196)
        Me.XtraTabPage1.Text = "Core. App Object Audit Action To Record"
        '
        'TxtAuditActionName
        '
        Me.TxtAuditActionName.Location = New System.Drawing.Point(116, 12)
        Me.TxtAuditActionName.Name = "TxtAuditActionName"
        Me.TxtAuditActionName.Properties.MaxLength = 50
        Me.TxtAuditActionName.Size = New System.Drawing.Size(312, 20)
        Me.TxtAuditActionName.TabIndex = 1
        '
        'LblTxtAuditActionNameCaption
        '
        Me.LblTxtAuditActionNameCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtAuditActionNameCaption.Name = "LblTxtAuditActionNameCaption"
        Me.LblTxtAuditActionNameCaption.Size = New System.Drawing.Size(27, 13)
        Me.LblTxtAuditActionNameCaption.TabIndex = 0
        Me.LblTxtAuditActionNameCaption.Text = "N&ame"
        '
        'DtpDeletedDate
        '
        Me.DtpDeletedDate.EditValue = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Location = New System.Drawing.Point(116, 38)
        Me.DtpDeletedDate.Name = "DtpDeletedDate"
        Me.DtpDeletedDate.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.DtpDeletedDate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtpDeletedDate.Properties.NullDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DtpDeletedDate.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtpDeletedDate.Size = New System.Drawing.Size(91, 20)
        Me.DtpDeletedDate.TabIndex = 3
        '
        'LblDtpDeletedDateCaption
        '
        Me.LblDtpDeletedDateCaption.Location = New System.Drawing.Point(16, 38)
        Me.LblDtpDeletedDateCaption.Name = "LblDtpDeletedDateCaption"
        Me.LblDtpDeletedDateCaption.Size = New System.Drawing.Size(63, 13)
        Me.LblDtpDeletedDateCaption.TabIndex = 2
        Me.LblDtpDeletedDateCaption.Text = "&Deleted Date"
        '
        'AppObjectAuditActionToRecordListControl1
        '
        Me.AppObjectAuditActionToRecordListControl1.AfterSortFocusFirstRow = True
        Me.AppObjectAuditActionToRecordListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppObjectAuditActionToRecordListControl1.FilterGroupText = "List Filters"
        Me.AppObjectAuditActionToRecordListControl1.GridEditable = False
        Me.AppObjectAuditActionToRecordListControl1.GridLayoutKey = Nothing
        Me.AppObjectAuditActionToRecordListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AppObjectAuditActionToRecordListControl1.GridUpdateInProgress = False
        Me.AppObjectAuditActionToRecordListControl1.IgnoreObjectEvents = False
        Me.AppObjectAuditActionToRecordListControl1.KeyFieldName = ""
        Me.AppObjectAuditActionToRecordListControl1.LayoutRegistryKey = Nothing
        Me.AppObjectAuditActionToRecordListControl1.LoadingImage = CType(resources.GetObject("AppObjectAuditActionToRecordListControl1.LoadingImage"), System.Drawing.Image)
        Me.AppObjectAuditActionToRecordListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AppObjectAuditActionToRecordListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AppObjectAuditActionToRecordListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AppObjectAuditActionToRecordListControl1.Name = "AppObjectAuditActionToRecordListControl1"
        Me.AppObjectAuditActionToRecordListControl1.NewRowOnTop = False
        Me.AppObjectAuditActionToRecordListControl1.PreserveGridLayoutOnRefresh = True
        Me.AppObjectAuditActionToRecordListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AppObjectAuditActionToRecordListControl1.ShowAutoFilterRow = False
        Me.AppObjectAuditActionToRecordListControl1.ShowFilters = False
        Me.AppObjectAuditActionToRecordListControl1.ShowGroupByBox = False
        Me.AppObjectAuditActionToRecordListControl1.Size = New System.Drawing.Size(778, 196)
        Me.AppObjectAuditActionToRecordListControl1.TabIndex = 0
        Me.AppObjectAuditActionToRecordListControl1.ToolTip = Nothing
        Me.AppObjectAuditActionToRecordListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AppObjectAuditActionToRecordListControl1.ToolTipTitle = Nothing
        Me.AppObjectAuditActionToRecordListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'XtraTabPageAudit
        '
        Me.XtraTabPageAudit.Controls.Add(Me.AuditListControl1)
        Me.XtraTabPageAudit.Name = "XtraTabPageAudit"
        Me.XtraTabPageAudit.Size = New System.Drawing.Size(778, 196)
        Me.XtraTabPageAudit.Text = "Core. Audit"
        '
        'AuditListControl1
        '
        Me.AuditListControl1.AfterSortFocusFirstRow = True
        Me.AuditListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AuditListControl1.FilterGroupText = "List Filters"
        Me.AuditListControl1.GridEditable = False
        Me.AuditListControl1.GridLayoutKey = Nothing
        Me.AuditListControl1.GridLayoutPreserve = Torvovia.WinUI.GridLayoutPeserveOption.Off
        Me.AuditListControl1.GridUpdateInProgress = False
        Me.AuditListControl1.IgnoreObjectEvents = False
        Me.AuditListControl1.KeyFieldName = ""
        Me.AuditListControl1.LayoutRegistryKey = Nothing
        Me.AuditListControl1.LoadingImage = CType(resources.GetObject("AuditListControl1.LoadingImage"), System.Drawing.Image)
        Me.AuditListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.AuditListControl1.Location = New System.Drawing.Point(0, 0)
        Me.AuditListControl1.Mode = Torvovia.WinUI.Application.ListFormMode.Normal
        Me.AuditListControl1.Name = "AuditListControl1"
        Me.AuditListControl1.NewRowOnTop = False
        Me.AuditListControl1.PreserveGridLayoutOnRefresh = True
        Me.AuditListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.AuditListControl1.ShowAutoFilterRow = False
        Me.AuditListControl1.ShowFilters = False
        Me.AuditListControl1.ShowGroupByBox = False
        Me.AuditListControl1.Size = New System.Drawing.Size(778, 196)
        Me.AuditListControl1.TabIndex = 0
        Me.AuditListControl1.ToolTip = Nothing
        Me.AuditListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.AuditListControl1.ToolTipTitle = Nothing
        Me.AuditListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'AuditActionEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TxtAuditActionName)
        Me.Controls.Add(Me.LblTxtAuditActionNameCaption)
        Me.Controls.Add(Me.DtpDeletedDate)
        Me.Controls.Add(Me.LblDtpDeletedDateCaption)
        Me.Name = "AuditActionEdit"
        Me.ShowBaseTabControl = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Audit Action - Edit"
        Me.Controls.SetChildIndex(Me.LblDtpDeletedDateCaption, 0)
        Me.Controls.SetChildIndex(Me.DtpDeletedDate, 0)
        Me.Controls.SetChildIndex(Me.LblTxtAuditActionNameCaption, 0)
        Me.Controls.SetChildIndex(Me.TxtAuditActionName, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAuditActionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDeletedDate.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpDeletedDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppObjectAuditActionToRecordListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageAudit.ResumeLayout(False)
        CType(Me.AuditListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtAuditActionNameCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtAuditActionName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LblDtpDeletedDateCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpDeletedDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents AppObjectAuditActionToRecordListControl1 As Torvovia.WinUI.AppObjectAuditActionToRecordListControl
    Friend WithEvents XtraTabPageAudit As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AuditListControl1 As Torvovia.WinUI.AuditListControl
End Class
