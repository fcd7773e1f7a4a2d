<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FolderControlSearchResultsForm
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents ListBoxSearchResults As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBoxSearchResults = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'ListBoxSearchResults
        '
        Me.ListBoxSearchResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxSearchResults.Location = New System.Drawing.Point(8, 8)
        Me.ListBoxSearchResults.Name = "ListBoxSearchResults"
        Me.ListBoxSearchResults.Size = New System.Drawing.Size(392, 251)
        Me.ListBoxSearchResults.TabIndex = 0
        '
        'FolderControlSearchResultsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 266)
        Me.Controls.Add(Me.ListBoxSearchResults)
        Me.Name = "FolderControlSearchResultsForm"
        Me.Text = "Search Results"
        Me.ResumeLayout(False)

    End Sub

End Class
