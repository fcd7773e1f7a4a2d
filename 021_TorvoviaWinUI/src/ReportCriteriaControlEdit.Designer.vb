<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportCriteriaControlEdit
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportCriteriaControlEdit))
		Me.TxtReportTitle = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtReportTitleCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtReportTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'TxtReportTitle
        '
        Me.TxtReportTitle.Location = New System.Drawing.Point(152, 12)
        Me.TxtReportTitle.Name = "TxtReportTitle"
        Me.TxtReportTitle.Size = New System.Drawing.Size(492, 40)
        Me.TxtReportTitle.TabIndex = 1
        Me.TxtReportTitle.Properties.MaxLength = 100
        '
        'LblTxtReportTitleCaption
        '
        Me.LblTxtReportTitleCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtReportTitleCaption.Name = "LblTxtReportTitleCaption"
        Me.LblTxtReportTitleCaption.Size = New System.Drawing.Size(90, 23)
        Me.LblTxtReportTitleCaption.TabIndex = 0
        Me.LblTxtReportTitleCaption.Text = "&Report Title"
        '
        'ReportCriteriaControlEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TxtReportTitle)
        Me.Controls.Add(Me.LblTxtReportTitleCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.ShowBaseTabControl = False
        Me.Name = "ReportCriteriaControlEdit"
        Me.ShowRecordNavigation = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Criteria Control - Edit"
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtReportTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtReportTitleCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtReportTitle As DevExpress.XtraEditors.TextEdit

End Class
