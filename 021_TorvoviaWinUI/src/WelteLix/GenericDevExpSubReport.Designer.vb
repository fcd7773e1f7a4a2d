Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericDevExpSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If disposing Then
            _headerFont.Dispose()
            _detailFont.Dispose()
        End If
    End Sub

    'Required by the Reporting Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Reporting Designer
    'It can be modified using the Reporting Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents LblHidden As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents LblErrMsg As DevExpress.XtraReports.UI.XRLabel
<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand
        Me.LblHidden = New DevExpress.XtraReports.UI.XRLabel
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.LblErrMsg = New DevExpress.XtraReports.UI.XRLabel
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.LblErrMsg, Me.LblHidden})
        Me.Detail.HeightF = 14.66667!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'LblHidden
        '
        Me.LblHidden.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHidden.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.LblHidden.Name = "LblHidden"
        Me.LblHidden.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.LblHidden.SizeF = New System.Drawing.SizeF(100.0!, 14.16667!)
        Me.LblHidden.StylePriority.UseFont = False
        Me.LblHidden.Text = "LblHidden"
        Me.LblHidden.Visible = False
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 21.875!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 25.95833!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader1
        '
        Me.GroupHeader1.HeightF = 29.16667!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'LblErrMsg
        '
        Me.LblErrMsg.BackColor = System.Drawing.Color.Tomato
        Me.LblErrMsg.ForeColor = System.Drawing.Color.White
        Me.LblErrMsg.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.LblErrMsg.Name = "LblErrMsg"
        Me.LblErrMsg.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.LblErrMsg.SizeF = New System.Drawing.SizeF(650.0!, 14.16667!)
        Me.LblErrMsg.StylePriority.UseBackColor = False
        Me.LblErrMsg.StylePriority.UseForeColor = False
        Me.LblErrMsg.StylePriority.UseTextAlignment = False
        Me.LblErrMsg.Text = "< error message>"
        Me.LblErrMsg.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.LblErrMsg.Visible = False
        '
        'GenericDevExpSubReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1})
        Me.Margins = New System.Drawing.Printing.Margins(100, 100, 22, 26)
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "15.2"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
End Namespace
