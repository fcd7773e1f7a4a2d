Imports DevExpress.XtraReports.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OrderAllocationReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrSubreport1 = New DevExpress.XtraReports.UI.XRSubreport()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.lblTo = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblToLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFrom = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFromLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFacility = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblFacilityLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreport1})
        Me.Detail.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Detail.HeightF = 136.4583!
        Me.Detail.MultiColumn.ColumnCount = 3
        Me.Detail.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.StylePriority.UseFont = False
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrSubreport1
        '
        Me.XrSubreport1.LocationFloat = New DevExpress.Utils.PointFloat(2.999974!, 0.0!)
        Me.XrSubreport1.Name = "XrSubreport1"
        Me.XrSubreport1.SizeF = New System.Drawing.SizeF(324.375!, 135.2083!)
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 5.208333!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 12.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTo, Me.lblToLabel, Me.lblFrom, Me.lblFromLabel, Me.lblFacility, Me.lblFacilityLabel, Me.XrLabel1})
        Me.ReportHeader.HeightF = 51.83334!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'lblTo
        '
        Me.lblTo.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblTo.LocationFloat = New DevExpress.Utils.PointFloat(692.7083!, 30.99999!)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTo.SizeF = New System.Drawing.SizeF(84.37506!, 20.83335!)
        Me.lblTo.StylePriority.UseFont = False
        Me.lblTo.StylePriority.UseTextAlignment = False
        Me.lblTo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblTo.Visible = False
        '
        'lblToLabel
        '
        Me.lblToLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblToLabel.LocationFloat = New DevExpress.Utils.PointFloat(665.6249!, 30.99999!)
        Me.lblToLabel.Name = "lblToLabel"
        Me.lblToLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblToLabel.SizeF = New System.Drawing.SizeF(27.08331!, 20.83335!)
        Me.lblToLabel.StylePriority.UseFont = False
        Me.lblToLabel.StylePriority.UseTextAlignment = False
        Me.lblToLabel.Text = "To:"
        Me.lblToLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblToLabel.Visible = False
        '
        'lblFrom
        '
        Me.lblFrom.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblFrom.LocationFloat = New DevExpress.Utils.PointFloat(581.2499!, 30.99999!)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblFrom.SizeF = New System.Drawing.SizeF(72.91675!, 20.83335!)
        Me.lblFrom.StylePriority.UseFont = False
        Me.lblFrom.StylePriority.UseTextAlignment = False
        Me.lblFrom.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblFrom.Visible = False
        '
        'lblFromLabel
        '
        Me.lblFromLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblFromLabel.LocationFloat = New DevExpress.Utils.PointFloat(542.7083!, 30.99999!)
        Me.lblFromLabel.Name = "lblFromLabel"
        Me.lblFromLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblFromLabel.SizeF = New System.Drawing.SizeF(38.54169!, 20.83335!)
        Me.lblFromLabel.StylePriority.UseFont = False
        Me.lblFromLabel.StylePriority.UseTextAlignment = False
        Me.lblFromLabel.Text = "From:"
        Me.lblFromLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblFromLabel.Visible = False
        '
        'lblFacility
        '
        Me.lblFacility.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblFacility.LocationFloat = New DevExpress.Utils.PointFloat(427.0833!, 30.99999!)
        Me.lblFacility.Name = "lblFacility"
        Me.lblFacility.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblFacility.SizeF = New System.Drawing.SizeF(104.1667!, 20.83335!)
        Me.lblFacility.StylePriority.UseFont = False
        Me.lblFacility.StylePriority.UseTextAlignment = False
        Me.lblFacility.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblFacility.Visible = False
        '
        'lblFacilityLabel
        '
        Me.lblFacilityLabel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblFacilityLabel.LocationFloat = New DevExpress.Utils.PointFloat(378.125!, 30.99999!)
        Me.lblFacilityLabel.Name = "lblFacilityLabel"
        Me.lblFacilityLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblFacilityLabel.SizeF = New System.Drawing.SizeF(48.95834!, 20.83335!)
        Me.lblFacilityLabel.StylePriority.UseFont = False
        Me.lblFacilityLabel.StylePriority.UseTextAlignment = False
        Me.lblFacilityLabel.Text = "Facility:"
        Me.lblFacilityLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblFacilityLabel.Visible = False
        '
        'XrLabel1
        '
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(348.9583!, 8.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(440.625!, 23.0!)
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Order Allocation"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'OrderAllocationReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader})
        Me.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Landscape = True
        Me.Margins = New System.Drawing.Printing.Margins(10, 22, 5, 12)
        Me.PageHeight = 827
        Me.PageWidth = 1169
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ShowPrintMarginsWarning = False
        Me.Version = "15.1"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DetailBand
    Friend WithEvents TopMargin As TopMarginBand
    Friend WithEvents BottomMargin As BottomMarginBand
    Friend WithEvents XrSubreport1 As XRSubreport
    Friend WithEvents ReportHeader As ReportHeaderBand
    Friend WithEvents XrLabel1 As XRLabel
    Friend WithEvents lblFacilityLabel As XRLabel
    Friend WithEvents lblTo As XRLabel
    Friend WithEvents lblToLabel As XRLabel
    Friend WithEvents lblFrom As XRLabel
    Friend WithEvents lblFromLabel As XRLabel
    Friend WithEvents lblFacility As XRLabel
End Class
