<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunPackoutReportVelralinCombined
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport designer
    'It can be modified using the XtraReport designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim PieSeriesLabel1 As DevExpress.XtraCharts.PieSeriesLabel = New DevExpress.XtraCharts.PieSeriesLabel()
        Dim SeriesPoint1 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(0.0R, New Object() {CType(0R, Double)}, 0)
        Dim SeriesPoint2 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(1.0R, New Object() {CType(8.1R, Double)}, 1)
        Dim SeriesPoint3 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(2.0R, New Object() {CType(7.4R, Double)}, 2)
        Dim SeriesPoint4 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(3.0R, New Object() {CType(1.1R, Double)}, 3)
        Dim SeriesPoint5 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(4.0R, New Object() {CType(7.2R, Double)}, 4)
        Dim PieSeriesView1 As DevExpress.XtraCharts.PieSeriesView = New DevExpress.XtraCharts.PieSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XYDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SeriesPoint6 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(0.0R, New Object() {CType(6, Double)})
        Dim SeriesPoint7 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(1.0R, New Object() {CType(7.8, Double)})
        Dim SeriesPoint8 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(2.0R, New Object() {CType(1.9, Double)})
        Dim SeriesPoint9 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(3.0R, New Object() {CType(2.2, Double)})
        Dim SeriesPoint10 As DevExpress.XtraCharts.SeriesPoint = New DevExpress.XtraCharts.SeriesPoint(4.0R, New Object() {CType(0.3, Double)})
        Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim XrGroupSortingSummary1 As DevExpress.XtraReports.UI.XRGroupSortingSummary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.xrGradeDistChart = New DevExpress.XtraReports.UI.XRChart()
        Me.xrSizeDistChart = New DevExpress.XtraReports.UI.XRChart()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.txtGrowerNote = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProduce = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblVarieties = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblSupplier = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblRunDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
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
        Me.lblTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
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
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("FruitPerPack", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 12.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 20.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportFooter
        '
        Me.ReportFooter.Dpi = 100.0!
        Me.ReportFooter.HeightF = 0.0!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'xrGradeDistChart
        '
        Me.xrGradeDistChart.AppearanceNameSerializable = "Pastel Kit"
        Me.xrGradeDistChart.BorderColor = System.Drawing.Color.Black
        Me.xrGradeDistChart.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.xrGradeDistChart.Dpi = 100.0!
        Me.xrGradeDistChart.Legend.Name = "Default Legend"
        Me.xrGradeDistChart.LocationFloat = New DevExpress.Utils.PointFloat(409.5418!, 295.4166!)
        Me.xrGradeDistChart.Name = "xrGradeDistChart"
        PieSeriesLabel1.Position = DevExpress.XtraCharts.PieSeriesLabelPosition.TwoColumns
        PieSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.Default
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
        Me.xrSizeDistChart.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        XYDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XYDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XYDiagram1.DefaultPane.EnableAxisXScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisXZooming = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisYScrolling = DevExpress.Utils.DefaultBoolean.[False]
        XYDiagram1.DefaultPane.EnableAxisYZooming = DevExpress.Utils.DefaultBoolean.[False]
        Me.xrSizeDistChart.Diagram = XYDiagram1
        Me.xrSizeDistChart.Dpi = 100.0!
        Me.xrSizeDistChart.Legend.Name = "Default Legend"
        Me.xrSizeDistChart.LocationFloat = New DevExpress.Utils.PointFloat(409.5418!, 61.04171!)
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
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTitle, Me.lblOrganisationName, Me.pbCompanyLogo, Me.txtGrowerNote, Me.XrLabel1, Me.lblProduce, Me.lblVarieties, Me.XrLabel11, Me.XrLabel10, Me.lblSupplier, Me.XrLabel6, Me.lblRunDate, Me.XrLabel8, Me.XrLine1})
        Me.PageHeader.Dpi = 100.0!
        Me.PageHeader.HeightF = 207.2917!
        Me.PageHeader.Name = "PageHeader"
        '
        'txtGrowerNote
        '
        Me.txtGrowerNote.Dpi = 100.0!
        Me.txtGrowerNote.LocationFloat = New DevExpress.Utils.PointFloat(217.6635!, 142.5833!)
        Me.txtGrowerNote.Multiline = True
        Me.txtGrowerNote.Name = "txtGrowerNote"
        Me.txtGrowerNote.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtGrowerNote.SizeF = New System.Drawing.SizeF(448.3333!, 47.00002!)
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel1.Dpi = 100.0!
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(153.5417!, 142.5833!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(63.12193!, 21.66668!)
        Me.XrLabel1.StylePriority.UseBorders = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Note:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblProduce
        '
        Me.lblProduce.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblProduce.Dpi = 100.0!
        Me.lblProduce.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblProduce.LocationFloat = New DevExpress.Utils.PointFloat(527.7963!, 99.25!)
        Me.lblProduce.Name = "lblProduce"
        Me.lblProduce.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblProduce.SizeF = New System.Drawing.SizeF(138.2003!, 21.66667!)
        Me.lblProduce.StylePriority.UseBorders = False
        Me.lblProduce.StylePriority.UseFont = False
        Me.lblProduce.StylePriority.UsePadding = False
        Me.lblProduce.StylePriority.UseTextAlignment = False
        Me.lblProduce.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblVarieties
        '
        Me.lblVarieties.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblVarieties.Dpi = 100.0!
        Me.lblVarieties.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblVarieties.LocationFloat = New DevExpress.Utils.PointFloat(527.7963!, 120.9167!)
        Me.lblVarieties.Name = "lblVarieties"
        Me.lblVarieties.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblVarieties.SizeF = New System.Drawing.SizeF(138.2004!, 21.66667!)
        Me.lblVarieties.StylePriority.UseBorders = False
        Me.lblVarieties.StylePriority.UseFont = False
        Me.lblVarieties.StylePriority.UsePadding = False
        Me.lblVarieties.StylePriority.UseTextAlignment = False
        Me.lblVarieties.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel11
        '
        Me.XrLabel11.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel11.Dpi = 100.0!
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(455.6736!, 99.25!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(68.9971!, 21.66669!)
        Me.XrLabel11.StylePriority.UseBorders = False
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UsePadding = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Produce: "
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrLabel10
        '
        Me.XrLabel10.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel10.Dpi = 100.0!
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(455.6736!, 120.9167!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(63.7886!, 21.66668!)
        Me.XrLabel10.StylePriority.UseBorders = False
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.StylePriority.UsePadding = False
        Me.XrLabel10.StylePriority.UseTextAlignment = False
        Me.XrLabel10.Text = "Variety:"
        Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'lblSupplier
        '
        Me.lblSupplier.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblSupplier.Dpi = 100.0!
        Me.lblSupplier.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblSupplier.LocationFloat = New DevExpress.Utils.PointFloat(217.6635!, 120.9166!)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblSupplier.SizeF = New System.Drawing.SizeF(233.4706!, 21.66668!)
        Me.lblSupplier.StylePriority.UseBorders = False
        Me.lblSupplier.StylePriority.UseFont = False
        Me.lblSupplier.StylePriority.UsePadding = False
        Me.lblSupplier.StylePriority.UseTextAlignment = False
        Me.lblSupplier.Text = "lblSupplier"
        Me.lblSupplier.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel6.Dpi = 100.0!
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(153.5417!, 99.25!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(63.12199!, 21.66668!)
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UsePadding = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Run Date:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblRunDate
        '
        Me.lblRunDate.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblRunDate.Dpi = 100.0!
        Me.lblRunDate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblRunDate.LocationFloat = New DevExpress.Utils.PointFloat(217.6635!, 99.25!)
        Me.lblRunDate.Name = "lblRunDate"
        Me.lblRunDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblRunDate.SizeF = New System.Drawing.SizeF(233.4706!, 21.66667!)
        Me.lblRunDate.StylePriority.UseBorders = False
        Me.lblRunDate.StylePriority.UseFont = False
        Me.lblRunDate.StylePriority.UsePadding = False
        Me.lblRunDate.StylePriority.UseTextAlignment = False
        Me.lblRunDate.Text = "lblRunDate"
        Me.lblRunDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel8.Dpi = 100.0!
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(153.5417!, 120.9167!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(63.12193!, 21.66668!)
        Me.XrLabel8.StylePriority.UseBorders = False
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UsePadding = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "Supplier:"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLine1
        '
        Me.XrLine1.Dpi = 100.0!
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 199.375!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(750.625!, 4.166656!)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.XrPageInfo1})
        Me.PageFooter.Dpi = 100.0!
        Me.PageFooter.HeightF = 29.16667!
        Me.PageFooter.Name = "PageFooter"
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 100.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(749.125!, 5.083333!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Dpi = 100.0!
        Me.XrPageInfo1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrPageInfo1.Format = "Page {0} of {1}"
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(659.125!, 5.083338!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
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
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.HeightF = 524.75!
        Me.GroupHeader1.Name = "GroupHeader1"
        XrGroupSortingSummary1.Enabled = True
        XrGroupSortingSummary1.FieldName = "MMCountMin"
        XrGroupSortingSummary1.Function = CType(4, DevExpress.XtraReports.UI.SortingSummaryFunction)
        Me.GroupHeader1.SortingSummary = XrGroupSortingSummary1
        '
        'lblPackoutReportText
        '
        Me.lblPackoutReportText.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblPackoutReportText.Dpi = 100.0!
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
        Me.XrSubYtdSummary.Dpi = 100.0!
        Me.XrSubYtdSummary.LocationFloat = New DevExpress.Utils.PointFloat(420.5833!, 21.66665!)
        Me.XrSubYtdSummary.Name = "XrSubYtdSummary"
        Me.XrSubYtdSummary.SizeF = New System.Drawing.SizeF(338.5417!, 23.0!)
        '
        'XrSubGrade
        '
        Me.XrSubGrade.Dpi = 100.0!
        Me.XrSubGrade.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 21.66665!)
        Me.XrSubGrade.Name = "XrSubGrade"
        Me.XrSubGrade.SizeF = New System.Drawing.SizeF(379.1667!, 503.0833!)
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.HeightF = 0.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'lblTitle
        '
        Me.lblTitle.Dpi = 100.0!
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.LocationFloat = New DevExpress.Utils.PointFloat(258.0333!, 32.08332!)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTitle.SizeF = New System.Drawing.SizeF(309.6711!, 29.04169!)
        Me.lblTitle.StylePriority.UseFont = False
        Me.lblTitle.StylePriority.UseTextAlignment = False
        Me.lblTitle.Text = "Combined Packout Report"
        Me.lblTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Dpi = 100.0!
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(258.0333!, 6.999985!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(309.6711!, 25.08334!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'pbCompanyLogo
        '
        Me.pbCompanyLogo.Dpi = 100.0!
        Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.pbCompanyLogo.Name = "pbCompanyLogo"
        Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(258.0333!, 92.37499!)
        Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
        '
        'RunPackoutReportVelralinCombined
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportFooter, Me.PageHeader, Me.PageFooter, Me.GroupHeader1, Me.GroupFooter1})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.AverageUnits, Me.TotalUnits})
        Me.DataMember = "vw_RunPackoutReport"
        Me.DataSource = Me.RunPackoutReportDatasource1
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(29, 30, 12, 20)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ShowPreviewMarginLines = False
        Me.ShowPrintMarginsWarning = False
        Me.Version = "16.2"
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
    Friend WithEvents RunPackoutReportDatasource1 As RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine

    Friend WithEvents RunPackoutReportBRADANORDatasource1 As RunPackoutReportBRADANORDataSource
    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As DorleZa.Reporting.RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents xrSizeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents xrGradeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrSubGrade As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubYtdSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblPackoutReportText As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProduce As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblVarieties As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblRunDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents txtGrowerNote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
End Class
