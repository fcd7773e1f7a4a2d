<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppLogReportCriteria
    Inherits Torvovia.WinUI.BaseReportCriteriaControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            rsMultiAppUserId.Close()
            components.Dispose()
        End If
        If rsMultiAppUserId IsNot Nothing Then
            rsMultiAppUserId.Close()
            rsMultiAppUserId = Nothing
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
        rsDtrCreatedDateTime = New rsDateRangeControl()
        CmbAppLogType = New DevExpress.XtraEditors.LookUpEdit()
        LblCmbAppLogTypeCaption = New DevExpress.XtraEditors.LabelControl()
        CmbAppLogKey = New DevExpress.XtraEditors.LookUpEdit()
        LblCmbAppLogKeyCaption = New DevExpress.XtraEditors.LabelControl()
        rsMultiAppUserId = New rsMultiSelectLookupControl()
        LblrsMultiAppUserIdCaption = New DevExpress.XtraEditors.LabelControl()
        rsYseNoAnyIsFlagged = New rsYesNoAnyControl()
        LblrsYseNoAnyIsFlaggedCaption = New DevExpress.XtraEditors.LabelControl()
        CType(LinqServerModeSource1, ComponentModel.ISupportInitialize).BeginInit()
        CType(rsDtrCreatedDateTime, ComponentModel.ISupportInitialize).BeginInit()
        CType(CmbAppLogType.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(CmbAppLogKey.Properties, ComponentModel.ISupportInitialize).BeginInit()
        CType(rsMultiAppUserId, ComponentModel.ISupportInitialize).BeginInit()
        CType(rsYseNoAnyIsFlagged, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' rsDtrCreatedDateTime
        ' 
        rsDtrCreatedDateTime.AutoSize = True
        rsDtrCreatedDateTime.CaptionText = "Created Date Time"
        rsDtrCreatedDateTime.FromTimeChecked = False
        rsDtrCreatedDateTime.LeftPadding = 3
        rsDtrCreatedDateTime.Location = New Point(185, 8)
        rsDtrCreatedDateTime.Name = "rsDtrCreatedDateTime"
        rsDtrCreatedDateTime.Padding = New Padding(4, 0, 4, 4)
        rsDtrCreatedDateTime.ShowIso = False
        rsDtrCreatedDateTime.ShowTimes = False
        rsDtrCreatedDateTime.Size = New Size(223, 115)
        rsDtrCreatedDateTime.TabIndex = 0
        rsDtrCreatedDateTime.ToTimeChecked = False
        ' 
        ' CmbAppLogType
        ' 
        CmbAppLogType.Location = New Point(185, 123)
        CmbAppLogType.Name = "CmbAppLogType"
        CmbAppLogType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        CmbAppLogType.Properties.NullText = ""
        CmbAppLogType.Size = New Size(160, 20)
        CmbAppLogType.TabIndex = 2
        ' 
        ' LblCmbAppLogTypeCaption
        ' 
        LblCmbAppLogTypeCaption.Location = New Point(16, 123)
        LblCmbAppLogTypeCaption.Name = "LblCmbAppLogTypeCaption"
        LblCmbAppLogTypeCaption.Size = New Size(66, 13)
        LblCmbAppLogTypeCaption.TabIndex = 1
        LblCmbAppLogTypeCaption.Text = "&App Log Type"
        ' 
        ' CmbAppLogKey
        ' 
        CmbAppLogKey.Location = New Point(185, 149)
        CmbAppLogKey.Name = "CmbAppLogKey"
        CmbAppLogKey.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        CmbAppLogKey.Properties.NullText = ""
        CmbAppLogKey.Size = New Size(492, 20)
        CmbAppLogKey.TabIndex = 4
        ' 
        ' LblCmbAppLogKeyCaption
        ' 
        LblCmbAppLogKeyCaption.Location = New Point(16, 149)
        LblCmbAppLogKeyCaption.Name = "LblCmbAppLogKeyCaption"
        LblCmbAppLogKeyCaption.Size = New Size(60, 13)
        LblCmbAppLogKeyCaption.TabIndex = 3
        LblCmbAppLogKeyCaption.Text = "A&pp Log Key"
        ' 
        ' rsMultiAppUserId
        ' 
        rsMultiAppUserId.EditValue = Nothing
        rsMultiAppUserId.Location = New Point(185, 175)
        rsMultiAppUserId.MinimumSize = New Size(0, 20)
        rsMultiAppUserId.Name = "rsMultiAppUserId"
        rsMultiAppUserId.ReadOnly = False
        rsMultiAppUserId.ShowSelectionButtons = False
        rsMultiAppUserId.Size = New Size(280, 20)
        rsMultiAppUserId.TabIndex = 6
        ' 
        ' LblrsMultiAppUserIdCaption
        ' 
        LblrsMultiAppUserIdCaption.Location = New Point(16, 175)
        LblrsMultiAppUserIdCaption.Name = "LblrsMultiAppUserIdCaption"
        LblrsMultiAppUserIdCaption.Size = New Size(44, 13)
        LblrsMultiAppUserIdCaption.TabIndex = 5
        LblrsMultiAppUserIdCaption.Text = "App &User"
        ' 
        ' rsYseNoAnyIsFlagged
        ' 
        rsYseNoAnyIsFlagged.EditValue = 0
        rsYseNoAnyIsFlagged.LeftPadding = 0
        rsYseNoAnyIsFlagged.Location = New Point(185, 207)
        rsYseNoAnyIsFlagged.Name = "rsYseNoAnyIsFlagged"
        rsYseNoAnyIsFlagged.Size = New Size(280, 20)
        rsYseNoAnyIsFlagged.TabIndex = 8
        rsYseNoAnyIsFlagged.YesNoAnyState = Core.Data.YesNoAnyState.Yes
        ' 
        ' LblrsYseNoAnyIsFlaggedCaption
        ' 
        LblrsYseNoAnyIsFlaggedCaption.Location = New Point(16, 207)
        LblrsYseNoAnyIsFlaggedCaption.Name = "LblrsYseNoAnyIsFlaggedCaption"
        LblrsYseNoAnyIsFlaggedCaption.Size = New Size(50, 13)
        LblrsYseNoAnyIsFlaggedCaption.TabIndex = 7
        LblrsYseNoAnyIsFlaggedCaption.Text = "&Is Flagged"
        ' 
        ' AppLogReportCriteria
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(rsDtrCreatedDateTime)
        Controls.Add(CmbAppLogType)
        Controls.Add(LblCmbAppLogTypeCaption)
        Controls.Add(CmbAppLogKey)
        Controls.Add(LblCmbAppLogKeyCaption)
        Controls.Add(rsMultiAppUserId)
        Controls.Add(LblrsMultiAppUserIdCaption)
        Controls.Add(rsYseNoAnyIsFlagged)
        Controls.Add(LblrsYseNoAnyIsFlaggedCaption)
        Name = "AppLogReportCriteria"
        Size = New Size(693, 239)
        CType(LinqServerModeSource1, ComponentModel.ISupportInitialize).EndInit()
        CType(rsDtrCreatedDateTime, ComponentModel.ISupportInitialize).EndInit()
        CType(CmbAppLogType.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(CmbAppLogKey.Properties, ComponentModel.ISupportInitialize).EndInit()
        CType(rsMultiAppUserId, ComponentModel.ISupportInitialize).EndInit()
        CType(rsYseNoAnyIsFlagged, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents rsDtrCreatedDateTime As rsDateRangeControl
    Friend WithEvents CmbAppLogType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppLogTypeCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbAppLogKey As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LblCmbAppLogKeyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rsMultiAppUserId As rsMultiSelectLookupControl
    Friend WithEvents LblrsMultiAppUserIdCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rsYseNoAnyIsFlagged As rsYesNoAnyControl
    Friend WithEvents LblrsYseNoAnyIsFlaggedCaption As DevExpress.XtraEditors.LabelControl
End Class
