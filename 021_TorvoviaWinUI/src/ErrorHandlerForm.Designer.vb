<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorHandlerForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDetails As DevExpress.XtraEditors.SimpleButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorHandlerForm))
        Me.lblMain = New System.Windows.Forms.Label
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.btnDetails = New DevExpress.XtraEditors.SimpleButton
        Me.btnCopyToClipboard = New DevExpress.XtraEditors.SimpleButton
        Me.PicImage = New System.Windows.Forms.PictureBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtDetails = New DevExpress.XtraEditors.MemoEdit
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDetails.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMain
        '
        Me.lblMain.Location = New System.Drawing.Point(68, 12)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(260, 52)
        Me.lblMain.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(337, 239)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        '
        'btnDetails
        '
        Me.btnDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetails.Location = New System.Drawing.Point(337, 12)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnDetails.TabIndex = 1
        Me.btnDetails.Text = "Details >>"
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopyToClipboard.Image = My.Resources.Resources.MenuBar_Copy
        Me.btnCopyToClipboard.Location = New System.Drawing.Point(12, 239)
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        Me.btnCopyToClipboard.Size = New System.Drawing.Size(126, 23)
        Me.btnCopyToClipboard.TabIndex = 3
        Me.btnCopyToClipboard.Text = "Copy To Clipboard"
        Me.btnCopyToClipboard.Visible = False
        '
        'PicImage
        '
        Me.PicImage.Location = New System.Drawing.Point(12, 12)
        Me.PicImage.Name = "PicImage"
        Me.PicImage.Size = New System.Drawing.Size(50, 50)
        Me.PicImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicImage.TabIndex = 9
        Me.PicImage.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "error.ico")
        Me.ImageList1.Images.SetKeyName(1, "warning.ico")
        Me.ImageList1.Images.SetKeyName(2, "INFO.ICO")
        '
        'txtDetails
        '
        Me.txtDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetails.Location = New System.Drawing.Point(12, 70)
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.Properties.ReadOnly = True
        Me.txtDetails.Size = New System.Drawing.Size(400, 163)
        Me.txtDetails.TabIndex = 2
        Me.txtDetails.TabStop = False
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.InsertGalleryImage("cancel_32x32.png", "images/actions/cancel_32x32.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/actions/cancel_32x32.png"), 0)
        Me.ImageCollection1.Images.SetKeyName(0, "cancel_32x32.png")
        Me.ImageCollection1.InsertGalleryImage("warning_32x32.png", "images/status/warning_32x32.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/status/warning_32x32.png"), 1)
        Me.ImageCollection1.Images.SetKeyName(1, "warning_32x32.png")
        Me.ImageCollection1.InsertGalleryImage("info_32x32.png", "images/support/info_32x32.png", DevExpress.Images.ImageResourceCache.Default.GetImage("images/support/info_32x32.png"), 2)
        Me.ImageCollection1.Images.SetKeyName(2, "info_32x32.png")
        '
        'ErrorHandlerForm
        '
        Me.AcceptButton = Me.btnClose
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(418, 265)
        Me.Controls.Add(Me.PicImage)
        Me.Controls.Add(Me.btnCopyToClipboard)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(424, 100)
        Me.Name = "ErrorHandlerForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Name"
        Me.TopMost = True
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDetails.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCopyToClipboard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtDetails As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection

End Class
