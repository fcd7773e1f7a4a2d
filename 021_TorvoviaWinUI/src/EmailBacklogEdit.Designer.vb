<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailBacklogEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailBacklogEdit))
        DtpDateEmailed = New DevExpress.XtraEditors.DateEdit()
        LblDtpDateEmailedCaption = New DevExpress.XtraEditors.LabelControl()
        MEdtFromAddress = New DevExpress.XtraEditors.MemoEdit()
        LblMEdtFromAddressCaption = New DevExpress.XtraEditors.LabelControl()
        MEdtToAddress = New DevExpress.XtraEditors.MemoEdit()
        LblMEdtToAddressCaption = New DevExpress.XtraEditors.LabelControl()
        MEdtSubject = New DevExpress.XtraEditors.MemoEdit()
        LblMEdtSubjectCaption = New DevExpress.XtraEditors.LabelControl()
        MEdtBody = New DevExpress.XtraEditors.MemoEdit()
        LblMEdtBodyCaption = New DevExpress.XtraEditors.LabelControl()
        TxtEmailBacklogStatus = New DevExpress.XtraEditors.TextEdit()
        LblTxtEmailBacklogStatusCaption = New DevExpress.XtraEditors.LabelControl()
        CType(PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        PanelControlButtons.SuspendLayout()
        CType(XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        XtraTabCtrlBase.SuspendLayout()
        XtraTabPage1.SuspendLayout()
        CType(ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DtpDateEmailed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MEdtFromAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MEdtToAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MEdtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(MEdtBody.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(TxtEmailBacklogStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' ControlNavigator1
        ' 
        ControlNavigator1.Buttons.Append.Visible = False
        ControlNavigator1.Buttons.CancelEdit.Visible = False
        ControlNavigator1.Buttons.Edit.Visible = False
        ControlNavigator1.Buttons.EndEdit.Visible = False
        ControlNavigator1.Buttons.NextPage.Visible = False
        ControlNavigator1.Buttons.PrevPage.Visible = False
        ControlNavigator1.Buttons.Remove.Visible = False
        ' 
        ' LblDtpDateEmailedCaption
        ' 
        LblDtpDateEmailedCaption.Location = New System.Drawing.Point(16, 12)
        LblDtpDateEmailedCaption.Name = "LblDtpDateEmailedCaption"
        LblDtpDateEmailedCaption.Size = New System.Drawing.Size(112, 23)
        LblDtpDateEmailedCaption.TabIndex = 0
        LblDtpDateEmailedCaption.Text = "&Date Emailed"
        ' 
        ' DtpDateEmailed
        ' 
        DtpDateEmailed.Location = New System.Drawing.Point(144, 12)
        DtpDateEmailed.EditValue = New DateTime(2099, 12, 31, 0, 0, 0, 0)
        DtpDateEmailed.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        DtpDateEmailed.Properties.NullDate = New DateTime(2099, 12, 31, 0, 0, 0, 0)
        DtpDateEmailed.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        DtpDateEmailed.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        DtpDateEmailed.Name = "DtpDateEmailed"
        DtpDateEmailed.Size = New System.Drawing.Size(91, 20)
        DtpDateEmailed.TabIndex = 1
        ' 
        ' LblMEdtFromAddressCaption
        ' 
        LblMEdtFromAddressCaption.Location = New System.Drawing.Point(16, 38)
        LblMEdtFromAddressCaption.Name = "LblMEdtFromAddressCaption"
        LblMEdtFromAddressCaption.Size = New System.Drawing.Size(112, 23)
        LblMEdtFromAddressCaption.TabIndex = 2
        LblMEdtFromAddressCaption.Text = "&From Address"
        ' 
        ' MEdtFromAddress
        ' 
        MEdtFromAddress.Location = New System.Drawing.Point(144, 38)
        MEdtFromAddress.Name = "MEdtFromAddress"
        MEdtFromAddress.Size = New System.Drawing.Size(300, 97)
        MEdtFromAddress.TabIndex = 3
        ' 
        ' LblMEdtToAddressCaption
        ' 
        LblMEdtToAddressCaption.Location = New System.Drawing.Point(16, 147)
        LblMEdtToAddressCaption.Name = "LblMEdtToAddressCaption"
        LblMEdtToAddressCaption.Size = New System.Drawing.Size(112, 23)
        LblMEdtToAddressCaption.TabIndex = 4
        LblMEdtToAddressCaption.Text = "&To Address"
        ' 
        ' MEdtToAddress
        ' 
        MEdtToAddress.Location = New System.Drawing.Point(144, 147)
        MEdtToAddress.Name = "MEdtToAddress"
        MEdtToAddress.Size = New System.Drawing.Size(300, 97)
        MEdtToAddress.TabIndex = 5
        ' 
        ' LblMEdtSubjectCaption
        ' 
        LblMEdtSubjectCaption.Location = New System.Drawing.Point(16, 256)
        LblMEdtSubjectCaption.Name = "LblMEdtSubjectCaption"
        LblMEdtSubjectCaption.Size = New System.Drawing.Size(112, 23)
        LblMEdtSubjectCaption.TabIndex = 6
        LblMEdtSubjectCaption.Text = "S&ubject"
        ' 
        ' MEdtSubject
        ' 
        MEdtSubject.Location = New System.Drawing.Point(144, 256)
        MEdtSubject.Name = "MEdtSubject"
        MEdtSubject.Size = New System.Drawing.Size(300, 97)
        MEdtSubject.TabIndex = 7
        ' 
        ' LblMEdtBodyCaption
        ' 
        LblMEdtBodyCaption.Location = New System.Drawing.Point(16, 365)
        LblMEdtBodyCaption.Name = "LblMEdtBodyCaption"
        LblMEdtBodyCaption.Size = New System.Drawing.Size(112, 23)
        LblMEdtBodyCaption.TabIndex = 8
        LblMEdtBodyCaption.Text = "&Body"
        ' 
        ' MEdtBody
        ' 
        MEdtBody.Location = New System.Drawing.Point(144, 365)
        MEdtBody.Name = "MEdtBody"
        MEdtBody.Size = New System.Drawing.Size(300, 97)
        MEdtBody.TabIndex = 9
        ' 
        ' LblTxtEmailBacklogStatusCaption
        ' 
        LblTxtEmailBacklogStatusCaption.Location = New System.Drawing.Point(16, 474)
        LblTxtEmailBacklogStatusCaption.Name = "LblTxtEmailBacklogStatusCaption"
        LblTxtEmailBacklogStatusCaption.Size = New System.Drawing.Size(112, 23)
        LblTxtEmailBacklogStatusCaption.TabIndex = 10
        LblTxtEmailBacklogStatusCaption.Text = "St&atus"
        ' 
        ' TxtEmailBacklogStatus
        ' 
        TxtEmailBacklogStatus.Location = New System.Drawing.Point(144, 474)
        TxtEmailBacklogStatus.Properties.Mask.EditMask = "n0"
        TxtEmailBacklogStatus.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        TxtEmailBacklogStatus.Properties.Mask.UseMaskAsDisplayFormat = True
        TxtEmailBacklogStatus.Name = "TxtEmailBacklogStatus"
        TxtEmailBacklogStatus.Size = New System.Drawing.Size(56, 20)
        TxtEmailBacklogStatus.TabIndex = 11
        TxtEmailBacklogStatus.Properties.MaxLength = 8
        ' 
        ' EmailBacklogEdit
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        ClientSize = New System.Drawing.Size(460, 535)
        Controls.Add(DtpDateEmailed)
        Controls.Add(LblDtpDateEmailedCaption)
        Controls.Add(MEdtFromAddress)
        Controls.Add(LblMEdtFromAddressCaption)
        Controls.Add(MEdtToAddress)
        Controls.Add(LblMEdtToAddressCaption)
        Controls.Add(MEdtSubject)
        Controls.Add(LblMEdtSubjectCaption)
        Controls.Add(MEdtBody)
        Controls.Add(LblMEdtBodyCaption)
        Controls.Add(TxtEmailBacklogStatus)
        Controls.Add(LblTxtEmailBacklogStatusCaption)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        ShowBaseTabControl = False
        Name = "EmailBacklogEdit"
        ShowRecordNavigation = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Email Backlog - Edit"
        Controls.SetChildIndex(PanelControlButtons, 0)
        Controls.SetChildIndex(XtraTabCtrlBase, 0)
        CType(PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        PanelControlButtons.ResumeLayout(False)
        CType(XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        XtraTabCtrlBase.ResumeLayout(False)
        XtraTabPage1.ResumeLayout(False)
        CType(ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(DtpDateEmailed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MEdtFromAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MEdtToAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MEdtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(MEdtBody.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(TxtEmailBacklogStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents LblDtpDateEmailedCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtpDateEmailed As DevExpress.XtraEditors.DateEdit
    Friend WithEvents LblMEdtFromAddressCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtFromAddress As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblMEdtToAddressCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtToAddress As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblMEdtSubjectCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtSubject As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblMEdtBodyCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MEdtBody As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblTxtEmailBacklogStatusCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtEmailBacklogStatus As DevExpress.XtraEditors.TextEdit
End Class
