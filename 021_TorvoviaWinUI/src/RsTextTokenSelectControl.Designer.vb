<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsTextTokenSelectControl
    Inherits rsBaseEdit

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RsTextTokenSelectControl))
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Me.LstTextTokens = New DevExpress.XtraEditors.ListBoxControl()
        Me.PnlLeftButtons = New DevExpress.XtraEditors.PanelControl()
        Me.BtnCopyResultToClipboard = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnShowResultsAfterTokenReplacement = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnTokenLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.PnlRight = New DevExpress.XtraEditors.PanelControl()
        Me.BtnTokenEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCloseLookUp = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnTokenAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnTokenDelete = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.LstTextTokens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlLeftButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLeftButtons.SuspendLayout()
        CType(Me.PnlRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'LstTextTokens
        '
        Me.LstTextTokens.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstTextTokens.Location = New System.Drawing.Point(54, 0)
        Me.LstTextTokens.Name = "LstTextTokens"
        Me.LstTextTokens.Size = New System.Drawing.Size(278, 248)
        Me.LstTextTokens.TabIndex = 7
        '
        'PnlLeftButtons
        '
        Me.PnlLeftButtons.Controls.Add(Me.BtnCopyResultToClipboard)
        Me.PnlLeftButtons.Controls.Add(Me.BtnShowResultsAfterTokenReplacement)
        Me.PnlLeftButtons.Controls.Add(Me.BtnTokenLookUp)
        Me.PnlLeftButtons.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlLeftButtons.Location = New System.Drawing.Point(0, 0)
        Me.PnlLeftButtons.Name = "PnlLeftButtons"
        Me.PnlLeftButtons.Size = New System.Drawing.Size(54, 248)
        Me.PnlLeftButtons.TabIndex = 9
        '
        'BtnCopyResultToClipboard
        '
        Me.BtnCopyResultToClipboard.Appearance.Options.UseTextOptions = True
        Me.BtnCopyResultToClipboard.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtnCopyResultToClipboard.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnCopyResultToClipboard.AutoSize = True
        Me.BtnCopyResultToClipboard.ImageOptions.Image = CType(resources.GetObject("BtnCopyResultToClipboard.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnCopyResultToClipboard.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopCenter
        Me.BtnCopyResultToClipboard.Location = New System.Drawing.Point(28, 27)
        Me.BtnCopyResultToClipboard.Name = "BtnCopyResultToClipboard"
        Me.BtnCopyResultToClipboard.Size = New System.Drawing.Size(22, 22)
        ToolTipItem1.Text = "Copy Result To Clipboard"
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.BtnCopyResultToClipboard.SuperTip = SuperToolTip1
        Me.BtnCopyResultToClipboard.TabIndex = 7
        '
        'BtnShowResultsAfterTokenReplacement
        '
        Me.BtnShowResultsAfterTokenReplacement.Appearance.Options.UseTextOptions = True
        Me.BtnShowResultsAfterTokenReplacement.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtnShowResultsAfterTokenReplacement.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnShowResultsAfterTokenReplacement.AutoSize = True
        Me.BtnShowResultsAfterTokenReplacement.ImageOptions.Image = CType(resources.GetObject("BtnShowResultsAfterTokenReplacement.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnShowResultsAfterTokenReplacement.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopCenter
        Me.BtnShowResultsAfterTokenReplacement.Location = New System.Drawing.Point(2, 27)
        Me.BtnShowResultsAfterTokenReplacement.Name = "BtnShowResultsAfterTokenReplacement"
        Me.BtnShowResultsAfterTokenReplacement.Size = New System.Drawing.Size(22, 22)
        ToolTipItem2.Text = "Show Result"
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.BtnShowResultsAfterTokenReplacement.SuperTip = SuperToolTip2
        Me.BtnShowResultsAfterTokenReplacement.TabIndex = 6
        '
        'BtnTokenLookUp
        '
        Me.BtnTokenLookUp.Appearance.Options.UseTextOptions = True
        Me.BtnTokenLookUp.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtnTokenLookUp.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnTokenLookUp.AutoSize = True
        Me.BtnTokenLookUp.ImageOptions.Image = CType(resources.GetObject("BtnTokenLookUp.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnTokenLookUp.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopCenter
        Me.BtnTokenLookUp.Location = New System.Drawing.Point(2, 2)
        Me.BtnTokenLookUp.Name = "BtnTokenLookUp"
        Me.BtnTokenLookUp.Size = New System.Drawing.Size(22, 22)
        ToolTipItem3.Text = "Choose Text Token"
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.BtnTokenLookUp.SuperTip = SuperToolTip3
        Me.BtnTokenLookUp.TabIndex = 5
        '
        'PnlRight
        '
        Me.PnlRight.Controls.Add(Me.BtnTokenDelete)
        Me.PnlRight.Controls.Add(Me.BtnTokenEdit)
        Me.PnlRight.Controls.Add(Me.BtnCloseLookUp)
        Me.PnlRight.Controls.Add(Me.BtnTokenAdd)
        Me.PnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlRight.Location = New System.Drawing.Point(332, 0)
        Me.PnlRight.Name = "PnlRight"
        Me.PnlRight.Size = New System.Drawing.Size(54, 248)
        Me.PnlRight.TabIndex = 8
        '
        'BtnTokenEdit
        '
        Me.BtnTokenEdit.Appearance.Options.UseTextOptions = True
        Me.BtnTokenEdit.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.BtnTokenEdit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnTokenEdit.AutoSize = True
        Me.BtnTokenEdit.ImageOptions.Image = CType(resources.GetObject("BtnTokenEdit.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnTokenEdit.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopRight
        Me.BtnTokenEdit.Location = New System.Drawing.Point(2, 28)
        Me.BtnTokenEdit.Name = "BtnTokenEdit"
        Me.BtnTokenEdit.Size = New System.Drawing.Size(22, 22)
        ToolTipItem4.Text = "Edit Selected Text Token"
        SuperToolTip4.Items.Add(ToolTipItem4)
        Me.BtnTokenEdit.SuperTip = SuperToolTip4
        Me.BtnTokenEdit.TabIndex = 6
        '
        'BtnCloseLookUp
        '
        Me.BtnCloseLookUp.Appearance.Options.UseTextOptions = True
        Me.BtnCloseLookUp.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.BtnCloseLookUp.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnCloseLookUp.AutoSize = True
        Me.BtnCloseLookUp.ImageOptions.Image = CType(resources.GetObject("BtnCloseLookUp.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnCloseLookUp.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopRight
        Me.BtnCloseLookUp.Location = New System.Drawing.Point(2, 4)
        Me.BtnCloseLookUp.Name = "BtnCloseLookUp"
        Me.BtnCloseLookUp.Size = New System.Drawing.Size(22, 22)
        Me.BtnCloseLookUp.TabIndex = 4
        '
        'BtnTokenAdd
        '
        Me.BtnTokenAdd.Appearance.Options.UseTextOptions = True
        Me.BtnTokenAdd.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.BtnTokenAdd.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnTokenAdd.AutoSize = True
        Me.BtnTokenAdd.ImageOptions.Image = CType(resources.GetObject("BtnTokenAdd.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnTokenAdd.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopRight
        Me.BtnTokenAdd.Location = New System.Drawing.Point(28, 4)
        Me.BtnTokenAdd.Name = "BtnTokenAdd"
        Me.BtnTokenAdd.Size = New System.Drawing.Size(22, 22)
        ToolTipItem5.Text = "Add Text Token" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip5.Items.Add(ToolTipItem5)
        Me.BtnTokenAdd.SuperTip = SuperToolTip5
        Me.BtnTokenAdd.TabIndex = 5
        '
        'BtnTokenDelete
        '
        Me.BtnTokenDelete.Appearance.Options.UseTextOptions = True
        Me.BtnTokenDelete.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.BtnTokenDelete.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.BtnTokenDelete.AutoSize = True
        Me.BtnTokenDelete.ImageOptions.Image = CType(resources.GetObject("BtnTokenDelete.ImageOptions.Image"), System.Drawing.Image)
        Me.BtnTokenDelete.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.TopRight
        Me.BtnTokenDelete.Location = New System.Drawing.Point(27, 28)
        Me.BtnTokenDelete.Name = "BtnTokenDelete"
        Me.BtnTokenDelete.Size = New System.Drawing.Size(22, 22)
        ToolTipItem6.Text = "Delete Selected Text Token"
        SuperToolTip6.Items.Add(ToolTipItem6)
        Me.BtnTokenDelete.SuperTip = SuperToolTip6
        Me.BtnTokenDelete.TabIndex = 8
        '
        'RsTextTokenSelectControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LstTextTokens)
        Me.Controls.Add(Me.PnlLeftButtons)
        Me.Controls.Add(Me.PnlRight)
        Me.Name = "RsTextTokenSelectControl"
        Me.Size = New System.Drawing.Size(386, 248)
        CType(Me.LstTextTokens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlLeftButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlLeftButtons.ResumeLayout(False)
        Me.PnlLeftButtons.PerformLayout()
        CType(Me.PnlRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlRight.ResumeLayout(False)
        Me.PnlRight.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LstTextTokens As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents PnlRight As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnCloseLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnTokenAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PnlLeftButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnShowResultsAfterTokenReplacement As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnTokenLookUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnTokenEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCopyResultToClipboard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnTokenDelete As DevExpress.XtraEditors.SimpleButton
End Class
