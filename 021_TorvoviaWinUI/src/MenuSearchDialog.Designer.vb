<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuSearchDialog
    Inherits Torvovia.WinUI.BaseForms.BaseForm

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
        Me.NavBarControlResults = New DevExpress.XtraNavBar.NavBarControl()
        Me.NavBarGroupSearchResults = New DevExpress.XtraNavBar.NavBarGroup()
        Me.SimpleButtonClose = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.TextEditWordsToSearchFor = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.NavBarControlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEditWordsToSearchFor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NavBarControlResults
        '
        Me.NavBarControlResults.ActiveGroup = Me.NavBarGroupSearchResults
        Me.NavBarControlResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavBarControlResults.ContentButtonHint = Nothing
        Me.NavBarControlResults.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.NavBarGroupSearchResults})
        Me.NavBarControlResults.Location = New System.Drawing.Point(12, 46)
        Me.NavBarControlResults.Name = "NavBarControlResults"
        Me.NavBarControlResults.OptionsNavPane.ExpandedWidth = 415
        Me.NavBarControlResults.Size = New System.Drawing.Size(593, 361)
        Me.NavBarControlResults.TabIndex = 9
        Me.NavBarControlResults.Text = "NavBarControl1"
        '
        'NavBarGroupSearchResults
        '
        Me.NavBarGroupSearchResults.Caption = "Search Results"
        Me.NavBarGroupSearchResults.Expanded = True
        Me.NavBarGroupSearchResults.Name = "NavBarGroupSearchResults"
        '
        'SimpleButtonClose
        '
        Me.SimpleButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SimpleButtonClose.Location = New System.Drawing.Point(530, 413)
        Me.SimpleButtonClose.Name = "SimpleButtonClose"
        Me.SimpleButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonClose.TabIndex = 8
        Me.SimpleButtonClose.Text = "Close"
        '
        'SimpleButtonSearch
        '
        Me.SimpleButtonSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonSearch.Location = New System.Drawing.Point(530, 8)
        Me.SimpleButtonSearch.Name = "SimpleButtonSearch"
        Me.SimpleButtonSearch.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonSearch.TabIndex = 7
        Me.SimpleButtonSearch.Text = "Search"
        '
        'TextEditWordsToSearchFor
        '
        Me.TextEditWordsToSearchFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextEditWordsToSearchFor.Location = New System.Drawing.Point(162, 11)
        Me.TextEditWordsToSearchFor.Name = "TextEditWordsToSearchFor"
        Me.TextEditWordsToSearchFor.Size = New System.Drawing.Size(362, 20)
        Me.TextEditWordsToSearchFor.TabIndex = 6
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(12, 14)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(144, 13)
        Me.LabelControl1.TabIndex = 5
        Me.LabelControl1.Text = "Type in word(s) to search for:"
        '
        'MenuSearchDialog
        '
        Me.AcceptButton = Me.SimpleButtonSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.SimpleButtonClose
        Me.ClientSize = New System.Drawing.Size(617, 446)
        Me.Controls.Add(Me.NavBarControlResults)
        Me.Controls.Add(Me.SimpleButtonClose)
        Me.Controls.Add(Me.SimpleButtonSearch)
        Me.Controls.Add(Me.TextEditWordsToSearchFor)
        Me.Controls.Add(Me.LabelControl1)
        Me.Name = "MenuSearchDialog"
        Me.Text = "Menu Search"
        CType(Me.NavBarControlResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEditWordsToSearchFor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NavBarControlResults As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents NavBarGroupSearchResults As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents SimpleButtonClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextEditWordsToSearchFor As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
