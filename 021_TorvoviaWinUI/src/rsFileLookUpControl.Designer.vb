<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsFileLookUpControl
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
        Me.TextEditFilePath = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButtonFilePathLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonExploreFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControlCaption = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControlLeftPadding = New DevExpress.XtraEditors.LabelControl()
        CType(Me.TextEditFilePath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditFilePath
        '
        Me.TextEditFilePath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextEditFilePath.EditValue = ""
        Me.TextEditFilePath.Location = New System.Drawing.Point(71, 0)
        Me.TextEditFilePath.Name = "TextEditFilePath"
        Me.TextEditFilePath.Size = New System.Drawing.Size(561, 20)
        Me.TextEditFilePath.TabIndex = 7
        '
        'SimpleButtonFilePathLookUp
        '
        Me.SimpleButtonFilePathLookUp.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButtonFilePathLookUp.Location = New System.Drawing.Point(632, 0)
        Me.SimpleButtonFilePathLookUp.Name = "SimpleButtonFilePathLookUp"
        Me.SimpleButtonFilePathLookUp.Size = New System.Drawing.Size(28, 20)
        Me.SimpleButtonFilePathLookUp.TabIndex = 8
        Me.SimpleButtonFilePathLookUp.Text = "..."
        '
        'SimpleButtonExploreFolder
        '
        Me.SimpleButtonExploreFolder.Dock = System.Windows.Forms.DockStyle.Right
        Me.SimpleButtonExploreFolder.ImageOptions.Image = My.Resources.Resources.MenuBar_Open
        Me.SimpleButtonExploreFolder.Location = New System.Drawing.Point(660, 0)
        Me.SimpleButtonExploreFolder.Name = "SimpleButtonExploreFolder"
        Me.SimpleButtonExploreFolder.Size = New System.Drawing.Size(28, 20)
        Me.SimpleButtonExploreFolder.TabIndex = 9
        Me.SimpleButtonExploreFolder.ToolTip = "Open Folder"
        '
        'LabelControlCaption
        '
        Me.LabelControlCaption.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControlCaption.Appearance.Options.UseBackColor = True
        Me.LabelControlCaption.Appearance.Options.UseTextOptions = True
        Me.LabelControlCaption.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControlCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelControlCaption.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlCaption.Location = New System.Drawing.Point(4, 0)
        Me.LabelControlCaption.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlCaption.Name = "LabelControlCaption"
        Me.LabelControlCaption.Size = New System.Drawing.Size(67, 20)
        Me.LabelControlCaption.TabIndex = 6
        Me.LabelControlCaption.Text = "< Caption >"
        '
        'LabelControlLeftPadding
        '
        Me.LabelControlLeftPadding.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelControlLeftPadding.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControlLeftPadding.Location = New System.Drawing.Point(0, 0)
        Me.LabelControlLeftPadding.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControlLeftPadding.Name = "LabelControlLeftPadding"
        Me.LabelControlLeftPadding.Size = New System.Drawing.Size(4, 20)
        Me.LabelControlLeftPadding.TabIndex = 5
        Me.LabelControlLeftPadding.Visible = False
        '
        'rsFileLookUpControl
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextEditFilePath)
        Me.Controls.Add(Me.SimpleButtonFilePathLookUp)
        Me.Controls.Add(Me.SimpleButtonExploreFolder)
        Me.Controls.Add(Me.LabelControlCaption)
        Me.Controls.Add(Me.LabelControlLeftPadding)
        Me.Name = "rsFileLookUpControl"
        Me.Size = New System.Drawing.Size(688, 20)
        CType(Me.TextEditFilePath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextEditFilePath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButtonFilePathLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonExploreFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControlCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControlLeftPadding As DevExpress.XtraEditors.LabelControl

End Class
