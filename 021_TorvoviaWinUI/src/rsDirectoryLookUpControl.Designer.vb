<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsDirectoryLookUpControl
    Inherits Torvovia.WinUI.rsBaseEdit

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
        Me.LabelControlLeftPadding = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TextEditDirectoryPath = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButtonImportPathLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonExploreFolder = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.TextEditDirectoryPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControlLeftPadding
        '
        Me.LabelControlLeftPadding.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControlLeftPadding.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlLeftPadding.Location = New System.Drawing.Point(0, 0)
        Me.LabelControlLeftPadding.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlLeftPadding.Name = "LabelControlLeftPadding"
        Me.LabelControlLeftPadding.Size = New System.Drawing.Size(4, 20)
        Me.LabelControlLeftPadding.TabIndex = 0
        Me.LabelControlLeftPadding.Visible = False
        '
        'LabelControlCaption
        '
        Me.LabelControlCaption.Appearance.Options.UseTextOptions = True
        Me.LabelControlCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControlCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControlCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlCaption.Location = New System.Drawing.Point(4, 0)
        Me.LabelControlCaption.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlCaption.Name = "LabelControlCaption"
        Me.LabelControlCaption.Size = New System.Drawing.Size(67, 20)
        Me.LabelControlCaption.TabIndex = 1
        Me.LabelControlCaption.Text = "< Caption >"
        '
        'TextEditDirectoryPath
        '
        Me.TextEditDirectoryPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextEditDirectoryPath.EditValue = ""
        Me.TextEditDirectoryPath.Location = New System.Drawing.Point(71, 0)
        Me.TextEditDirectoryPath.Name = "TextEditDirectoryPath"
        Me.TextEditDirectoryPath.Size = New System.Drawing.Size(561, 20)
        Me.TextEditDirectoryPath.TabIndex = 2
        '
        'SimpleButtonImportPathLookUp
        '
        Me.SimpleButtonImportPathLookUp.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButtonImportPathLookUp.Location = New System.Drawing.Point(632, 0)
        Me.SimpleButtonImportPathLookUp.Name = "SimpleButtonImportPathLookUp"
        Me.SimpleButtonImportPathLookUp.Size = New System.Drawing.Size(28, 20)
        Me.SimpleButtonImportPathLookUp.TabIndex = 3
        Me.SimpleButtonImportPathLookUp.Text = "..."
        '
        'SimpleButtonExploreFolder
        '
        Me.SimpleButtonExploreFolder.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButtonExploreFolder.ImageOptions.Image = My.Resources.Resources.MenuBar_Open
        Me.SimpleButtonExploreFolder.Location = New System.Drawing.Point(660, 0)
        Me.SimpleButtonExploreFolder.Name = "SimpleButtonExploreFolder"
        Me.SimpleButtonExploreFolder.Size = New System.Drawing.Size(28, 20)
        Me.SimpleButtonExploreFolder.TabIndex = 4
        Me.SimpleButtonExploreFolder.ToolTip = "Open Folder"
        '
        'rsDirectoryLookUpControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextEditDirectoryPath)
        Me.Controls.Add(Me.SimpleButtonImportPathLookUp)
        Me.Controls.Add(Me.SimpleButtonExploreFolder)
        Me.Controls.Add(Me.LabelControlCaption)
        Me.Controls.Add(Me.LabelControlLeftPadding)
        Me.Name = "rsDirectoryLookUpControl"
        Me.Size = New System.Drawing.Size(688, 20)
        CType(Me.TextEditDirectoryPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControlLeftPadding As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControlCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TextEditDirectoryPath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButtonImportPathLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonExploreFolder As DevExpress.XtraEditors.SimpleButton

End Class
