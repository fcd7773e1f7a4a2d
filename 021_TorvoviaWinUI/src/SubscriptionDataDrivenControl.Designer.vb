<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubscriptionDataDrivenControl
    Inherits BaseUserControl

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
        Me.PanelControlSubscriberQuery = New DevExpress.XtraEditors.PanelControl()
        Me.ListBoxCtrlSubscriberQueryExampleId = New DevExpress.XtraEditors.ListBoxControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.XtraTabControlSubscriberQuery = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageSubscrQryMatch = New DevExpress.XtraTab.XtraTabPage()
        Me.GridControlSubscrQryMatch = New DevExpress.XtraGrid.GridControl()
        Me.GridViewSubscrQryMatch = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.riLookUpEditFilterPropertyNames = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.XtraTabPageSubscrQryTest = New DevExpress.XtraTab.XtraTabPage()
        Me.gridSubscriberQueryTest = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MemoEditSubscriberQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.LblTxtSubscriberQueryCaption = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlSubscriberQuery.SuspendLayout()
        CType(Me.ListBoxCtrlSubscriberQueryExampleId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControlSubscriberQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControlSubscriberQuery.SuspendLayout()
        Me.XtraTabPageSubscrQryMatch.SuspendLayout()
        CType(Me.GridControlSubscrQryMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewSubscrQryMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riLookUpEditFilterPropertyNames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPageSubscrQryTest.SuspendLayout()
        CType(Me.gridSubscriberQueryTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEditSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlSubscriberQuery
        '
        Me.PanelControlSubscriberQuery.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControlSubscriberQuery.Appearance.Options.UseBackColor = True
        Me.PanelControlSubscriberQuery.Controls.Add(Me.ListBoxCtrlSubscriberQueryExampleId)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.LabelControl1)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.XtraTabControlSubscriberQuery)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.MemoEditSubscriberQuery)
        Me.PanelControlSubscriberQuery.Controls.Add(Me.LblTxtSubscriberQueryCaption)
        Me.PanelControlSubscriberQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControlSubscriberQuery.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlSubscriberQuery.Name = "PanelControlSubscriberQuery"
        Me.PanelControlSubscriberQuery.Size = New System.Drawing.Size(983, 506)
        Me.PanelControlSubscriberQuery.TabIndex = 0
        '
        'ListBoxCtrlSubscriberQueryExampleId
        '
        Me.ListBoxCtrlSubscriberQueryExampleId.Location = New System.Drawing.Point(9, 30)
        Me.ListBoxCtrlSubscriberQueryExampleId.Name = "ListBoxCtrlSubscriberQueryExampleId"
        Me.ListBoxCtrlSubscriberQueryExampleId.Size = New System.Drawing.Size(338, 95)
        Me.ListBoxCtrlSubscriberQueryExampleId.TabIndex = 5
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(9, 9)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(199, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Examples (Double-click to copy to query):"
        '
        'XtraTabControlSubscriberQuery
        '
        Me.XtraTabControlSubscriberQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabControlSubscriberQuery.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabControlSubscriberQuery.Appearance.Options.UseBackColor = True
        Me.XtraTabControlSubscriberQuery.Location = New System.Drawing.Point(361, 9)
        Me.XtraTabControlSubscriberQuery.Name = "XtraTabControlSubscriberQuery"
        Me.XtraTabControlSubscriberQuery.SelectedTabPage = Me.XtraTabPageSubscrQryMatch
        Me.XtraTabControlSubscriberQuery.Size = New System.Drawing.Size(617, 490)
        Me.XtraTabControlSubscriberQuery.TabIndex = 4
        Me.XtraTabControlSubscriberQuery.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageSubscrQryMatch, Me.XtraTabPageSubscrQryTest})
        '
        'XtraTabPageSubscrQryMatch
        '
        Me.XtraTabPageSubscrQryMatch.Controls.Add(Me.GridControlSubscrQryMatch)
        Me.XtraTabPageSubscrQryMatch.Name = "XtraTabPageSubscrQryMatch"
        Me.XtraTabPageSubscrQryMatch.Size = New System.Drawing.Size(611, 464)
        Me.XtraTabPageSubscrQryMatch.Text = "Match Query To Filters"
        '
        'GridControlSubscrQryMatch
        '
        Me.GridControlSubscrQryMatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlSubscrQryMatch.Location = New System.Drawing.Point(0, 0)
        Me.GridControlSubscrQryMatch.MainView = Me.GridViewSubscrQryMatch
        Me.GridControlSubscrQryMatch.Name = "GridControlSubscrQryMatch"
        Me.GridControlSubscrQryMatch.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riLookUpEditFilterPropertyNames})
        Me.GridControlSubscrQryMatch.Size = New System.Drawing.Size(611, 464)
        Me.GridControlSubscrQryMatch.TabIndex = 0
        Me.GridControlSubscrQryMatch.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewSubscrQryMatch})
        '
        'GridViewSubscrQryMatch
        '
        Me.GridViewSubscrQryMatch.GridControl = Me.GridControlSubscrQryMatch
        Me.GridViewSubscrQryMatch.Name = "GridViewSubscrQryMatch"
        Me.GridViewSubscrQryMatch.OptionsCustomization.AllowFilter = False
        Me.GridViewSubscrQryMatch.OptionsView.ShowGroupPanel = False
        '
        'riLookUpEditFilterPropertyNames
        '
        Me.riLookUpEditFilterPropertyNames.AutoHeight = False
        Me.riLookUpEditFilterPropertyNames.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riLookUpEditFilterPropertyNames.Name = "riLookUpEditFilterPropertyNames"
        Me.riLookUpEditFilterPropertyNames.NullText = ""
        '
        'XtraTabPageSubscrQryTest
        '
        Me.XtraTabPageSubscrQryTest.Controls.Add(Me.gridSubscriberQueryTest)
        Me.XtraTabPageSubscrQryTest.Name = "XtraTabPageSubscrQryTest"
        Me.XtraTabPageSubscrQryTest.Size = New System.Drawing.Size(611, 464)
        Me.XtraTabPageSubscrQryTest.Text = "Test"
        '
        'gridSubscriberQueryTest
        '
        Me.gridSubscriberQueryTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridSubscriberQueryTest.Location = New System.Drawing.Point(0, 0)
        Me.gridSubscriberQueryTest.MainView = Me.GridView1
        Me.gridSubscriberQueryTest.Name = "gridSubscriberQueryTest"
        Me.gridSubscriberQueryTest.Size = New System.Drawing.Size(611, 464)
        Me.gridSubscriberQueryTest.TabIndex = 25
        Me.gridSubscriberQueryTest.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gridSubscriberQueryTest
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'MemoEditSubscriberQuery
        '
        Me.MemoEditSubscriberQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MemoEditSubscriberQuery.Location = New System.Drawing.Point(9, 161)
        Me.MemoEditSubscriberQuery.Name = "MemoEditSubscriberQuery"
        Me.MemoEditSubscriberQuery.Size = New System.Drawing.Size(338, 337)
        Me.MemoEditSubscriberQuery.TabIndex = 3
        '
        'LblTxtSubscriberQueryCaption
        '
        Me.LblTxtSubscriberQueryCaption.Location = New System.Drawing.Point(9, 142)
        Me.LblTxtSubscriberQueryCaption.Name = "LblTxtSubscriberQueryCaption"
        Me.LblTxtSubscriberQueryCaption.Size = New System.Drawing.Size(109, 13)
        Me.LblTxtSubscriberQueryCaption.TabIndex = 2
        Me.LblTxtSubscriberQueryCaption.Text = "S&ubscriber SQL Query:"
        '
        'SubscriptionDataDrivenControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.PanelControlSubscriberQuery)
        Me.Name = "SubscriptionDataDrivenControl"
        Me.Size = New System.Drawing.Size(983, 506)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControlSubscriberQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlSubscriberQuery.ResumeLayout(False)
        Me.PanelControlSubscriberQuery.PerformLayout()
        CType(Me.ListBoxCtrlSubscriberQueryExampleId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControlSubscriberQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControlSubscriberQuery.ResumeLayout(False)
        Me.XtraTabPageSubscrQryMatch.ResumeLayout(False)
        CType(Me.GridControlSubscrQryMatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewSubscrQryMatch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riLookUpEditFilterPropertyNames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPageSubscrQryTest.ResumeLayout(False)
        CType(Me.gridSubscriberQueryTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEditSubscriberQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControlSubscriberQuery As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabControlSubscriberQuery As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageSubscrQryMatch As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GridControlSubscrQryMatch As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewSubscrQryMatch As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents riLookUpEditFilterPropertyNames As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents XtraTabPageSubscrQryTest As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gridSubscriberQueryTest As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MemoEditSubscriberQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LblTxtSubscriberQueryCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ListBoxCtrlSubscriberQueryExampleId As DevExpress.XtraEditors.ListBoxControl

End Class
