<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditBusinessObjectHistoryViewForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Me.ColNewValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RiTxtMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.GridHistory = New DevExpress.XtraGrid.GridControl()
        Me.GvHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColAuditId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColObjectType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColAuditActionId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RiLkpAuditActionId = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.ColEventDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RiTxtDate = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.ColObjectState = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColAppUserId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RiLkpAppUserId = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.ColDeviceName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridChanges = New DevExpress.XtraGrid.GridControl()
        Me.GvChanges = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColFieldName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColOrigValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.RiTxtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GvHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiLkpAuditActionId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiTxtDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiLkpAppUserId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridChanges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GvChanges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ColNewValue
        '
        Me.ColNewValue.Caption = "New Value"
        Me.ColNewValue.ColumnEdit = Me.RiTxtMemo
        Me.ColNewValue.Name = "ColNewValue"
        Me.ColNewValue.OptionsColumn.ReadOnly = True
        Me.ColNewValue.Visible = True
        Me.ColNewValue.VisibleIndex = 2
        Me.ColNewValue.Width = 139
        '
        'RiTxtMemo
        '
        Me.RiTxtMemo.Name = "RiTxtMemo"
        '
        'GridHistory
        '
        Me.GridHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GridHistory.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridHistory.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.GridHistory.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.GridHistory.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.GridHistory.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.GridHistory.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.GridHistory.Location = New System.Drawing.Point(12, 12)
        Me.GridHistory.MainView = Me.GvHistory
        Me.GridHistory.Name = "GridHistory"
        Me.GridHistory.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RiLkpAuditActionId, Me.RiTxtDate, Me.RiLkpAppUserId})
        Me.GridHistory.Size = New System.Drawing.Size(431, 429)
        Me.GridHistory.TabIndex = 0
        Me.GridHistory.UseEmbeddedNavigator = True
        Me.GridHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GvHistory})
        '
        'GvHistory
        '
        Me.GvHistory.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GvHistory.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GvHistory.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColAuditId, Me.ColObjectType, Me.ColAuditActionId, Me.ColEventDate, Me.ColObjectState, Me.ColAppUserId, Me.ColDeviceName})
        Me.GvHistory.GridControl = Me.GridHistory
        Me.GvHistory.Name = "GvHistory"
        Me.GvHistory.OptionsBehavior.Editable = False
        Me.GvHistory.OptionsBehavior.ReadOnly = True
        Me.GvHistory.OptionsSelection.EnableAppearanceHideSelection = False
        Me.GvHistory.OptionsView.ShowGroupPanel = False
        Me.GvHistory.OptionsView.ShowViewCaption = True
        Me.GvHistory.ViewCaption = "Change History"
        '
        'ColAuditId
        '
        Me.ColAuditId.Caption = "ID"
        Me.ColAuditId.Name = "ColAuditId"
        '
        'ColObjectType
        '
        Me.ColObjectType.Caption = "ObjectType"
        Me.ColObjectType.Name = "ColObjectType"
        '
        'ColAuditActionId
        '
        Me.ColAuditActionId.Caption = "Audit Action"
        Me.ColAuditActionId.ColumnEdit = Me.RiLkpAuditActionId
        Me.ColAuditActionId.FieldName = "AuditActionId"
        Me.ColAuditActionId.Name = "ColAuditActionId"
        '
        'RiLkpAuditActionId
        '
        Me.RiLkpAuditActionId.AutoHeight = False
        Me.RiLkpAuditActionId.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RiLkpAuditActionId.Name = "RiLkpAuditActionId"
        '
        'ColEventDate
        '
        Me.ColEventDate.Caption = "Date"
        Me.ColEventDate.ColumnEdit = Me.RiTxtDate
        Me.ColEventDate.Name = "ColEventDate"
        Me.ColEventDate.Visible = True
        Me.ColEventDate.VisibleIndex = 0
        Me.ColEventDate.Width = 124
        '
        'RiTxtDate
        '
        Me.RiTxtDate.AutoHeight = False
        Me.RiTxtDate.Mask.EditMask = "g"
        Me.RiTxtDate.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        Me.RiTxtDate.Mask.UseMaskAsDisplayFormat = True
        Me.RiTxtDate.Name = "RiTxtDate"
        '
        'ColObjectState
        '
        Me.ColObjectState.Caption = "ObjectState"
        Me.ColObjectState.Name = "ColObjectState"
        '
        'ColAppUserId
        '
        Me.ColAppUserId.Caption = "User"
        Me.ColAppUserId.ColumnEdit = Me.RiLkpAppUserId
        Me.ColAppUserId.FieldName = "AppUserId"
        Me.ColAppUserId.Name = "ColAppUserId"
        Me.ColAppUserId.Visible = True
        Me.ColAppUserId.VisibleIndex = 1
        Me.ColAppUserId.Width = 143
        '
        'RiLkpAppUserId
        '
        Me.RiLkpAppUserId.AutoHeight = False
        Me.RiLkpAppUserId.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RiLkpAppUserId.Name = "RiLkpAppUserId"
        '
        'ColDeviceName
        '
        Me.ColDeviceName.Caption = "Device / PC"
        Me.ColDeviceName.FieldName = "DeviceName"
        Me.ColDeviceName.Name = "ColDeviceName"
        Me.ColDeviceName.Visible = True
        Me.ColDeviceName.VisibleIndex = 2
        Me.ColDeviceName.Width = 146
        '
        'GridChanges
        '
        Me.GridChanges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridChanges.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridChanges.Location = New System.Drawing.Point(449, 12)
        Me.GridChanges.MainView = Me.GvChanges
        Me.GridChanges.Name = "GridChanges"
        Me.GridChanges.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RiTxtMemo})
        Me.GridChanges.Size = New System.Drawing.Size(512, 429)
        Me.GridChanges.TabIndex = 1
        Me.GridChanges.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GvChanges})
        '
        'GvChanges
        '
        Me.GvChanges.Appearance.ViewCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GvChanges.Appearance.ViewCaption.Options.UseBackColor = True
        Me.GvChanges.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFieldName, Me.ColOrigValue, Me.ColNewValue})
        StyleFormatCondition1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        StyleFormatCondition1.Appearance.Options.UseBackColor = True
        StyleFormatCondition1.Column = Me.ColNewValue
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Expression
        StyleFormatCondition1.Enabled = False
        StyleFormatCondition1.Expression = "[] != []"
        Me.GvChanges.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1})
        Me.GvChanges.GridControl = Me.GridChanges
        Me.GvChanges.Name = "GvChanges"
        Me.GvChanges.OptionsView.RowAutoHeight = True
        Me.GvChanges.OptionsView.ShowGroupPanel = False
        Me.GvChanges.OptionsView.ShowViewCaption = True
        Me.GvChanges.ViewCaption = "Change Details"
        '
        'ColFieldName
        '
        Me.ColFieldName.Caption = "Field Name"
        Me.ColFieldName.Name = "ColFieldName"
        Me.ColFieldName.OptionsColumn.AllowEdit = False
        Me.ColFieldName.OptionsColumn.FixedWidth = True
        Me.ColFieldName.OptionsColumn.ReadOnly = True
        Me.ColFieldName.Visible = True
        Me.ColFieldName.VisibleIndex = 0
        Me.ColFieldName.Width = 153
        '
        'ColOrigValue
        '
        Me.ColOrigValue.Caption = "Orig Value"
        Me.ColOrigValue.ColumnEdit = Me.RiTxtMemo
        Me.ColOrigValue.Name = "ColOrigValue"
        Me.ColOrigValue.OptionsColumn.ReadOnly = True
        Me.ColOrigValue.Visible = True
        Me.ColOrigValue.VisibleIndex = 1
        Me.ColOrigValue.Width = 138
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = My.Resources.Resources.Editor_Cancel
        Me.btnCancel.Location = New System.Drawing.Point(866, 451)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Close"
        '
        'AuditBusinessObjectHistoryViewForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(973, 487)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GridChanges)
        Me.Controls.Add(Me.GridHistory)
        Me.Name = "AuditBusinessObjectHistoryViewForm"
        Me.Text = "Record History"
        CType(Me.RiTxtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GvHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiLkpAuditActionId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiTxtDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiLkpAppUserId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridChanges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GvChanges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents GridHistory As DevExpress.XtraGrid.GridControl
    Private WithEvents GvHistory As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents ColAuditId As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColObjectType As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColAuditActionId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RiLkpAuditActionId As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents ColEventDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RiTxtDate As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private WithEvents ColObjectState As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColAppUserId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RiLkpAppUserId As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents ColDeviceName As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents GridChanges As DevExpress.XtraGrid.GridControl
    Private WithEvents GvChanges As DevExpress.XtraGrid.Views.Grid.GridView
    Protected WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents ColFieldName As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColOrigValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RiTxtMemo As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Private WithEvents ColNewValue As DevExpress.XtraGrid.Columns.GridColumn
End Class
