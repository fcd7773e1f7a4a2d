<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunPackoutReportDalvaTroVelralin
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PieSeriesLabel1 As DevExpress.XtraCharts.PieSeriesLabel = New DevExpress.XtraCharts.PieSeriesLabel()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(0.0R, New Object() {0.0R}, 0)
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(1.0R, New Object() {8.1R}, 1)
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(2.0R, New Object() {7.4R}, 2)
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(3.0R, New Object() {1.1R}, 3)
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(4.0R, New Object() {7.2R}, 4)
        Dim PieSeriesView1 As DevExpress.XtraCharts.PieSeriesView = New DevExpress.XtraCharts.PieSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XYDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(0.0R, New Object() {6.0R})
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(1.0R, New Object() {7.8R})
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(2.0R, New Object() {1.9R})
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(3.0R, New Object() {2.2R})
        Dim SeriesPoint10 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(4.0R, New Object() {0.3R})
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.XrSubRejectAnalysis = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrPageBreak1 = New DevExpress.XtraReports.UI.XRPageBreak()
        Me.xrGradeDistChart = New DevExpress.XtraReports.UI.XRChart()
        Me.xrSizeDistChart = New DevExpress.XtraReports.UI.XRChart()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPackDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPickDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblMailingAddress2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblEntityName = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblMailingAddress1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.AverageUnits = New DevExpress.XtraReports.UI.CalculatedField()
        Me.TotalUnits = New DevExpress.XtraReports.UI.CalculatedField()
        Me.RunPackoutReportBRADANORDatasource1 = New DorleZa.Reporting.RunPackoutReportBRADANORDataSource()
        Me.Vw_RunPackoutReportBRADANORTableAdapter = New DorleZa.Reporting.RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter()
        Me.RunPackoutReportDatasource1 = New DorleZa.Reporting.RunPackoutReportDatasource()
        Me.Vw_RunPackoutReportTableAdapter = New DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblPackoutReportText = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubYtdSummary = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrSubGrade = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.lblPackoutReportComments = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.xrGradeDistChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PieSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PieSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xrSizeDistChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XYDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RunPackoutReportBRADANORDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("FruitPerPack", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 12.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 20.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPackoutReportComments, Me.XrPageBreak1})
        Me.ReportFooter.HeightF = 38.33332!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PrintAtBottom = True
        '
        'XrSubRejectAnalysis
        '
        Me.XrSubRejectAnalysis.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrSubRejectAnalysis.Name = "XrSubRejectAnalysis"
        Me.XrSubRejectAnalysis.SizeF = New System.Drawing.SizeF(768.0!, 23.0!)
        '
        'XrPageBreak1
        '
        Me.XrPageBreak1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.XrPageBreak1.Name = "XrPageBreak1"
        '
        'xrGradeDistChart
        '
        Me.xrGradeDistChart.AppearanceNameSerializable = "Pastel Kit"
        Me.xrGradeDistChart.BorderColor = System.Drawing.Color.Black
        Me.xrGradeDistChart.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.xrGradeDistChart.Legend.Name = "Default Legend"
        Me.xrGradeDistChart.LocationFloat = New DevExpress.Utils.PointFloat(409.5418!, 307.9167!)
        Me.xrGradeDistChart.Name = "xrGradeDistChart"
        PieSeriesLabel1.Position = DevExpress.XtraCharts.PieSeriesLabelPosition.TwoColumns
        PieSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.[Default]
        Series1.Label = PieSeriesLabel1
        Series1.LegendTextPattern = "{A}"
        Series1.Name = "Grade Distribution"
        Series1.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1, SeriesPoint2, SeriesPoint3, SeriesPoint4, SeriesPoint5})
        Series1.View = PieSeriesView1
        Me.xrGradeDistChart.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1}
        Me.xrGradeDistChart.SizeF = New System.Drawing.SizeF(358.4582!, 216.8333!)
        ChartTitle1.Font = New System.Drawing.Font("Tahoma", 12.0!)
        ChartTitle1.Text = "Grade Distribution"
        Me.xrGradeDistChart.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'xrSizeDistChart
        '
        Me.xrSizeDistChart.AppearanceNameSerializable = "Pastel Kit"
        Me.xrSizeDistChart.BorderColor = System.Drawing.Color.Black
        Me.xrSizeDistChart.Borders = DevExpress.XtraPrinting.BorderSide.None
        XYDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XYDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XYDiagram1.DefaultPane.EnableAxisXScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisXZooming = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisYScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisYZooming = DevExpress.Utils.DefaultBoolean.[False]
        Me.xrSizeDistChart.Diagram = XYDiagram1
        Me.xrSizeDistChart.Legend.Name = "Default Legend"
        Me.xrSizeDistChart.LocationFloat = New DevExpress.Utils.PointFloat(409.5418!, 72.3334!)
        Me.xrSizeDistChart.Name = "xrSizeDistChart"
        Series2.Name = "sizeDist"
        Series2.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint6, SeriesPoint7, SeriesPoint8, SeriesPoint9, SeriesPoint10})
        Series2.ShowInLegend = False
        Me.xrSizeDistChart.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series2}
        Me.xrSizeDistChart.SizeF = New System.Drawing.SizeF(358.4582!, 216.8333!)
        ChartTitle2.Font = New System.Drawing.Font("Tahoma", 12.0!)
        ChartTitle2.Text = "Size Distribution (kg)"
        Me.xrSizeDistChart.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle2})
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine1, Me.XrLabel24, Me.XrLabel25, Me.lblPackDate, Me.XrLabel23, Me.lblPickDate, Me.XrLabel21, Me.XrLabel16, Me.XrLabel19, Me.lblMailingAddress2, Me.lblEntityName, Me.XrLabel14, Me.lblMailingAddress1, Me.XrLabel13, Me.XrLabel12, Me.XrLabel11, Me.XrLabel10, Me.pbCompanyLogo, Me.lblOrganisationName, Me.lblTitle, Me.XrLabel4, Me.XrLabel5, Me.XrLabel1, Me.XrLabel3, Me.XrLabel8, Me.XrLabel9})
        Me.PageHeader.HeightF = 225.0!
        Me.PageHeader.Name = "PageHeader"
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 220.0419!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(750.625!, 4.166656!)
        '
        'XrLabel24
        '
        Me.XrLabel24.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(126.8248!, 202.0419!)
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(63.12227!, 18.0!)
        Me.XrLabel24.StylePriority.UseBorders = False
        Me.XrLabel24.StylePriority.UseFont = False
        Me.XrLabel24.StylePriority.UsePadding = False
        Me.XrLabel24.StylePriority.UseTextAlignment = False
        Me.XrLabel24.Text = "Note: "
        Me.XrLabel24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel25
        '
        Me.XrLabel25.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel25.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(190.9461!, 202.0419!)
        Me.XrLabel25.Multiline = True
        Me.XrLabel25.Name = "XrLabel25"
        Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel25.SizeF = New System.Drawing.SizeF(233.4702!, 18.0!)
        Me.XrLabel25.StylePriority.UseBorders = False
        Me.XrLabel25.StylePriority.UseFont = False
        Me.XrLabel25.StylePriority.UsePadding = False
        Me.XrLabel25.StylePriority.UseTextAlignment = False
        Me.XrLabel25.Text = "[Comments]"
        Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblPackDate
        '
        Me.lblPackDate.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblPackDate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblPackDate.LocationFloat = New DevExpress.Utils.PointFloat(521.8708!, 164.3749!)
        Me.lblPackDate.Name = "lblPackDate"
        Me.lblPackDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPackDate.SizeF = New System.Drawing.SizeF(138.2004!, 18.0!)
        Me.lblPackDate.StylePriority.UseBorders = False
        Me.lblPackDate.StylePriority.UseFont = False
        Me.lblPackDate.StylePriority.UsePadding = False
        Me.lblPackDate.StylePriority.UseTextAlignment = False
        Me.lblPackDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel23
        '
        Me.XrLabel23.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(449.7486!, 164.375!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(72.12247!, 17.99997!)
        Me.XrLabel23.StylePriority.UseBorders = False
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.StylePriority.UsePadding = False
        Me.XrLabel23.StylePriority.UseTextAlignment = False
        Me.XrLabel23.Text = "Pack Date:"
        Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblPickDate
        '
        Me.lblPickDate.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblPickDate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblPickDate.LocationFloat = New DevExpress.Utils.PointFloat(521.8708!, 146.375!)
        Me.lblPickDate.Name = "lblPickDate"
        Me.lblPickDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPickDate.SizeF = New System.Drawing.SizeF(138.2004!, 17.99997!)
        Me.lblPickDate.StylePriority.UseBorders = False
        Me.lblPickDate.StylePriority.UseFont = False
        Me.lblPickDate.StylePriority.UsePadding = False
        Me.lblPickDate.StylePriority.UseTextAlignment = False
        Me.lblPickDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel21
        '
        Me.XrLabel21.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(449.7481!, 146.375!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(72.1225!, 18.0!)
        Me.XrLabel21.StylePriority.UseBorders = False
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UsePadding = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "Pick Date:"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel16
        '
        Me.XrLabel16.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.PackrunCode")})
        Me.XrLabel16.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(190.9463!, 128.375!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(233.4706!, 17.99998!)
        Me.XrLabel16.StylePriority.UseBorders = False
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.StylePriority.UsePadding = False
        Me.XrLabel16.StylePriority.UseTextAlignment = False
        Me.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel19
        '
        Me.XrLabel19.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(127.8243!, 128.375!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(63.12193!, 18.0!)
        Me.XrLabel19.StylePriority.UseBorders = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UsePadding = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.Text = "Packrun:"
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblMailingAddress2
        '
        Me.lblMailingAddress2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblMailingAddress2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblMailingAddress2.LocationFloat = New DevExpress.Utils.PointFloat(190.9463!, 184.0419!)
        Me.lblMailingAddress2.Name = "lblMailingAddress2"
        Me.lblMailingAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblMailingAddress2.SizeF = New System.Drawing.SizeF(233.47!, 18.0!)
        Me.lblMailingAddress2.StylePriority.UseBorders = False
        Me.lblMailingAddress2.StylePriority.UseFont = False
        Me.lblMailingAddress2.StylePriority.UsePadding = False
        Me.lblMailingAddress2.StylePriority.UseTextAlignment = False
        Me.lblMailingAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblEntityName
        '
        Me.lblEntityName.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblEntityName.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblEntityName.LocationFloat = New DevExpress.Utils.PointFloat(190.9468!, 146.375!)
        Me.lblEntityName.Name = "lblEntityName"
        Me.lblEntityName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblEntityName.SizeF = New System.Drawing.SizeF(233.4706!, 17.99997!)
        Me.lblEntityName.StylePriority.UseBorders = False
        Me.lblEntityName.StylePriority.UseFont = False
        Me.lblEntityName.StylePriority.UsePadding = False
        Me.lblEntityName.StylePriority.UseTextAlignment = False
        Me.lblEntityName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel14
        '
        Me.XrLabel14.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(127.825!, 146.375!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(63.12193!, 18.0!)
        Me.XrLabel14.StylePriority.UseBorders = False
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.StylePriority.UsePadding = False
        Me.XrLabel14.StylePriority.UseTextAlignment = False
        Me.XrLabel14.Text = "Address:"
        Me.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblMailingAddress1
        '
        Me.lblMailingAddress1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblMailingAddress1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblMailingAddress1.LocationFloat = New DevExpress.Utils.PointFloat(190.9473!, 164.3749!)
        Me.lblMailingAddress1.Name = "lblMailingAddress1"
        Me.lblMailingAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblMailingAddress1.SizeF = New System.Drawing.SizeF(233.47!, 18.0!)
        Me.lblMailingAddress1.StylePriority.UseBorders = False
        Me.lblMailingAddress1.StylePriority.UseFont = False
        Me.lblMailingAddress1.StylePriority.UsePadding = False
        Me.lblMailingAddress1.StylePriority.UseTextAlignment = False
        Me.lblMailingAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel13.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(521.871!, 110.375!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(138.2004!, 17.99999!)
        Me.XrLabel13.StylePriority.UseBorders = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UsePadding = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "[ProduceDescription]"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel12
        '
        Me.XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel12.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(521.871!, 128.375!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(138.2004!, 17.99997!)
        Me.XrLabel12.StylePriority.UseBorders = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UsePadding = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "[VarietyDescription]"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel11
        '
        Me.XrLabel11.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(449.7481!, 110.375!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(72.1225!, 17.99999!)
        Me.XrLabel11.StylePriority.UseBorders = False
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UsePadding = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Produce: "
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel10
        '
        Me.XrLabel10.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(449.7486!, 128.375!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(72.12247!, 17.99997!)
        Me.XrLabel10.StylePriority.UseBorders = False
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UsePadding = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Variety:"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'pbCompanyLogo
        '
        Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.pbCompanyLogo.Name = "pbCompanyLogo"
        Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(258.0333!, 92.37499!)
        Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(258.0333!, 6.999985!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(239.8794!, 25.08334!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.LocationFloat = New DevExpress.Utils.PointFloat(258.0333!, 32.08332!)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTitle.SizeF = New System.Drawing.SizeF(239.8794!, 29.04169!)
        Me.lblTitle.StylePriority.UseFont = False
        Me.lblTitle.StylePriority.UseTextAlignment = False
        Me.lblTitle.Text = "Packout Report"
        Me.lblTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel4
        '
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(127.825!, 92.37499!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(63.12193!, 18.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UsePadding = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Grower:"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel5
        '
        Me.XrLabel5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.SupplierDescription")})
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(190.9471!, 92.37499!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(233.4702!, 18.0!)
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(449.7484!, 92.37499!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(72.12213!, 18.0!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Run Type:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.PackrunTypeDescription")})
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(521.8705!, 92.37499!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(137.2003!, 18.0!)
        Me.XrLabel3.StylePriority.UseBorders = False
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UsePadding = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(127.825!, 110.375!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(63.12193!, 18.0!)
        Me.XrLabel8.StylePriority.UseBorders = False
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UsePadding = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "PPin:"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel9
        '
        Me.XrLabel9.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.SupplierCode")})
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(190.9468!, 110.375!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(233.4706!, 18.00001!)
        Me.XrLabel9.StylePriority.UseBorders = False
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.StylePriority.UsePadding = False
        Me.XrLabel9.StylePriority.UseTextAlignment = False
        Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.XrPageInfo1})
        Me.PageFooter.HeightF = 19.79167!
        Me.PageFooter.Name = "PageFooter"
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(749.125!, 5.083333!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(659.125!, 5.083338!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 14.08335!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'AverageUnits
        '
        Me.AverageUnits.DataMember = "vw_RunPackoutReportBRADANOR"
        Me.AverageUnits.Expression = "[TippedWeight] / ([Units] + [Crates])"
        Me.AverageUnits.Name = "AverageUnits"
        '
        'TotalUnits
        '
        Me.TotalUnits.DataMember = "vw_RunPackoutReportBRADANOR"
        Me.TotalUnits.Expression = "[Units] + [Crates]"
        Me.TotalUnits.Name = "TotalUnits"
        '
        'RunPackoutReportBRADANORDatasource1
        '
        Me.RunPackoutReportBRADANORDatasource1.DataSetName = "RunPackoutReportBRADANOR"
        Me.RunPackoutReportBRADANORDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_RunPackoutReportBRADANORTableAdapter
        '
        Me.Vw_RunPackoutReportBRADANORTableAdapter.ClearBeforeFill = True
        '
        'RunPackoutReportDatasource1
        '
        Me.RunPackoutReportDatasource1.DataSetName = "RunPackoutReportDatasource"
        Me.RunPackoutReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_RunPackoutReportTableAdapter
        '
        Me.Vw_RunPackoutReportTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPackoutReportText, Me.XrSubYtdSummary, Me.XrSubGrade, Me.xrSizeDistChart, Me.xrGradeDistChart})
        Me.GroupHeader1.HeightF = 524.75!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'lblPackoutReportText
        '
        Me.lblPackoutReportText.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblPackoutReportText.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblPackoutReportText.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 0.0!)
        Me.lblPackoutReportText.Multiline = True
        Me.lblPackoutReportText.Name = "lblPackoutReportText"
        Me.lblPackoutReportText.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPackoutReportText.SizeF = New System.Drawing.SizeF(758.0!, 21.66667!)
        Me.lblPackoutReportText.StylePriority.UseBorders = False
        Me.lblPackoutReportText.StylePriority.UseFont = False
        Me.lblPackoutReportText.StylePriority.UsePadding = False
        Me.lblPackoutReportText.StylePriority.UseTextAlignment = False
        Me.lblPackoutReportText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrSubYtdSummary
        '
        Me.XrSubYtdSummary.LocationFloat = New DevExpress.Utils.PointFloat(409.5418!, 21.66665!)
        Me.XrSubYtdSummary.Name = "XrSubYtdSummary"
        Me.XrSubYtdSummary.SizeF = New System.Drawing.SizeF(350.0!, 23.0!)
        '
        'XrSubGrade
        '
        Me.XrSubGrade.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 21.66665!)
        Me.XrSubGrade.Name = "XrSubGrade"
        Me.XrSubGrade.SizeF = New System.Drawing.SizeF(381.25!, 503.0833!)
        '
        'GroupFooter1
        '
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubRejectAnalysis})
        Me.GroupFooter2.HeightF = 26.79164!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'lblPackoutReportComments
        '
        Me.lblPackoutReportComments.LocationFloat = New DevExpress.Utils.PointFloat(8.87502!, 0.0!)
        Me.lblPackoutReportComments.Multiline = True
        Me.lblPackoutReportComments.Name = "lblPackoutReportComments"
        Me.lblPackoutReportComments.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPackoutReportComments.SizeF = New System.Drawing.SizeF(749.125!, 38.04169!)
        Me.lblPackoutReportComments.StylePriority.UseTextAlignment = False
        Me.lblPackoutReportComments.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'RunPackoutReportDalvaTroVelralin
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportFooter, Me.PageHeader, Me.PageFooter, Me.GroupHeader1, Me.GroupFooter1, Me.GroupFooter2})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.AverageUnits, Me.TotalUnits})
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(29, 30, 12, 20)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ShowPreviewMarginLines = False
        Me.ShowPrintMarginsWarning = False
        Me.Version = "22.1"
        CType(PieSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PieSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xrGradeDistChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XYDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xrSizeDistChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RunPackoutReportBRADANORDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents RunPackoutReportDatasource1 As DorleZa.Reporting.RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents RunPackoutReportBRADANORDatasource1 As DorleZa.Reporting.RunPackoutReportBRADANORDataSource
    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As DorleZa.Reporting.RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrSizeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents xrGradeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMailingAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblEntityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMailingAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPackDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPickDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrSubGrade As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubYtdSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblPackoutReportText As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel
End Class
