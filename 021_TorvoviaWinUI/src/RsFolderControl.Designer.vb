Partial Class RsFolderControl
    Inherits Torvovia.WinUI.rsBaseEdit

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnFolderLookup As DevExpress.XtraEditors.SimpleButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents TextBoxFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BtnFolderExplore As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents BtnFolderSearch As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnFolderExplore = New DevExpress.XtraEditors.SimpleButton()
        Me.btnFolderLookup = New DevExpress.XtraEditors.SimpleButton()
        Me.TextBoxFolder = New DevExpress.XtraEditors.TextEdit()
        Me.BtnFolderSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        CType(Me.TextBoxFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnFolderExplore
        '
        Me.BtnFolderExplore.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnFolderExplore.Location = New System.Drawing.Point(510, 0)
        Me.BtnFolderExplore.Name = "BtnFolderExplore"
        Me.BtnFolderExplore.Size = New System.Drawing.Size(22, 20)
        Me.BtnFolderExplore.TabIndex = 15
        Me.BtnFolderExplore.TabStop = False
        '
        'btnFolderLookup
        '
        Me.btnFolderLookup.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFolderLookup.Location = New System.Drawing.Point(490, 0)
        Me.btnFolderLookup.Name = "btnFolderLookup"
        Me.btnFolderLookup.Size = New System.Drawing.Size(20, 20)
        Me.btnFolderLookup.TabIndex = 14
        Me.btnFolderLookup.Text = "..."
        '
        'TextBoxFolder
        '
        Me.TextBoxFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxFolder.EditValue = ""
        Me.TextBoxFolder.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxFolder.Name = "TextBoxFolder"
        Me.TextBoxFolder.Size = New System.Drawing.Size(552, 20)
        Me.TextBoxFolder.TabIndex = 13
        '
        'BtnFolderSearch
        '
        Me.BtnFolderSearch.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnFolderSearch.Location = New System.Drawing.Point(532, 0)
        Me.BtnFolderSearch.Name = "BtnFolderSearch"
        Me.BtnFolderSearch.Size = New System.Drawing.Size(20, 20)
        Me.BtnFolderSearch.TabIndex = 16
        Me.BtnFolderSearch.TabStop = False
        Me.BtnFolderSearch.Text = "?"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'RsFolderControl
        '
        Me.Controls.Add(Me.btnFolderLookup)
        Me.Controls.Add(Me.BtnFolderExplore)
        Me.Controls.Add(Me.BtnFolderSearch)
        Me.Controls.Add(Me.TextBoxFolder)
        Me.Name = "RsFolderControl"
        Me.Size = New System.Drawing.Size(552, 20)
        CType(Me.TextBoxFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
