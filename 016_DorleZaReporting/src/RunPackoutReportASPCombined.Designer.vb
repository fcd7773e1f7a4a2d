<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunPackoutReportASPCombined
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
        Dim XrGroupSortingSummary1 As DevExpress.XtraReports.UI.XRGroupSortingSummary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.txtGrowerNote = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTitle = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblRunDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblSupplier = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblVarieties = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblProduce = New DevExpress.XtraReports.UI.XRLabel()
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lblTraysComment = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubYtdSizeData = New DevExpress.XtraReports.UI.XRSubreport()
        Me.subScaleRebateReport = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrSubPackrunSizeData = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrSubSummaryYTD = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.tblDetail = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.colDetailSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblCountDetail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTCEsdetail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblKgsDetail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPercentOfGrade = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPercentOfTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.tblFooter2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblAverageSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTCETotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblKGsTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPercentOfGradeTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPercentOfTotalTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader4 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.tblHeader = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.colHeaderSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.colHeaderPackType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter4 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.tblFooter4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblMarketable = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblTotalTCEMarketable = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lbllblTotalKGMarketable = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblMarketablePercent = New DevExpress.XtraReports.UI.XRTableCell()
        Me.RunPackoutReportDatasource1 = New DorleZa.Reporting.RunPackoutReportDatasource()
        Me.Vw_RunPackoutReportTableAdapter = New DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter3 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.colDetailPackType = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblFooter2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblFooter4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.HeightF = 0.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 9.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 11.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.txtGrowerNote, Me.XrLabel1, Me.lblTitle, Me.XrLabel8, Me.lblRunDate, Me.XrLabel6, Me.lblSupplier, Me.lblOrganisationName, Me.pbCompanyLogo, Me.XrLabel10, Me.XrLabel11, Me.lblVarieties, Me.lblProduce})
        Me.PageHeader.HeightF = 161.5834!
        Me.PageHeader.Name = "PageHeader"
        '
        'txtGrowerNote
        '
        Me.txtGrowerNote.LocationFloat = New DevExpress.Utils.PointFloat(242.9583!, 112.2917!)
        Me.txtGrowerNote.Multiline = True
        Me.txtGrowerNote.Name = "txtGrowerNote"
        Me.txtGrowerNote.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.txtGrowerNote.SizeF = New System.Drawing.SizeF(448.3333!, 47.00002!)
        '
        'XrLabel1
        '
        Me.XrLabel1.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(179.8363!, 112.2918!)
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
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.LocationFloat = New DevExpress.Utils.PointFloat(157.9243!, 38.20832!)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTitle.SizeF = New System.Drawing.SizeF(493.7708!, 29.04169!)
        Me.lblTitle.StylePriority.UseFont = False
        Me.lblTitle.StylePriority.UseTextAlignment = False
        Me.lblTitle.Text = "Combined Packout Report"
        Me.lblTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrLabel8
        '
        Me.XrLabel8.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(179.8363!, 90.62504!)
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
        'lblRunDate
        '
        Me.lblRunDate.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblRunDate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblRunDate.LocationFloat = New DevExpress.Utils.PointFloat(242.9583!, 68.95837!)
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
        'XrLabel6
        '
        Me.XrLabel6.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(179.8363!, 68.95837!)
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
        'lblSupplier
        '
        Me.lblSupplier.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblSupplier.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblSupplier.LocationFloat = New DevExpress.Utils.PointFloat(242.9583!, 90.625!)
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
        'lblOrganisationName
        '
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(194.7076!, 11.12501!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(426.0416!, 25.08334!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'pbCompanyLogo
        '
        Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(4.382578!, 6.125005!)
        Me.pbCompanyLogo.Name = "pbCompanyLogo"
        Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(153.5417!, 93.83334!)
        Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'XrLabel10
        '
        Me.XrLabel10.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(481.9684!, 90.62507!)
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
        'XrLabel11
        '
        Me.XrLabel11.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(481.9684!, 68.95837!)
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
        'lblVarieties
        '
        Me.lblVarieties.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblVarieties.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblVarieties.LocationFloat = New DevExpress.Utils.PointFloat(554.0908!, 90.62507!)
        Me.lblVarieties.Name = "lblVarieties"
        Me.lblVarieties.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblVarieties.SizeF = New System.Drawing.SizeF(138.2004!, 21.66667!)
        Me.lblVarieties.StylePriority.UseBorders = False
        Me.lblVarieties.StylePriority.UseFont = False
        Me.lblVarieties.StylePriority.UsePadding = False
        Me.lblVarieties.StylePriority.UseTextAlignment = False
        Me.lblVarieties.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblProduce
        '
        Me.lblProduce.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.lblProduce.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblProduce.LocationFloat = New DevExpress.Utils.PointFloat(554.0908!, 68.95837!)
        Me.lblProduce.Name = "lblProduce"
        Me.lblProduce.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblProduce.SizeF = New System.Drawing.SizeF(138.2003!, 21.66667!)
        Me.lblProduce.StylePriority.UseBorders = False
        Me.lblProduce.StylePriority.UseFont = False
        Me.lblProduce.StylePriority.UsePadding = False
        Me.lblProduce.StylePriority.UseTextAlignment = False
        Me.lblProduce.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrPageInfo1, Me.XrLine3})
        Me.PageFooter.HeightF = 28.08336!
        Me.PageFooter.Name = "PageFooter"
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(659.125!, 5.083338!)
        Me.XrPageInfo1.Name = "XrPageInfo1"
        Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.TextFormatString = "Page {0} of {1}"
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(749.125!, 5.083333!)
        '
        'ReportHeader
        '
        Me.ReportHeader.HeightF = 0.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTraysComment, Me.XrSubYtdSizeData, Me.subScaleRebateReport, Me.XrSubPackrunSizeData, Me.XrSubSummaryYTD})
        Me.ReportFooter.HeightF = 110.4167!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lblTraysComment
        '
        Me.lblTraysComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTraysComment.LocationFloat = New DevExpress.Utils.PointFloat(24.83343!, 0.0!)
        Me.lblTraysComment.Name = "lblTraysComment"
        Me.lblTraysComment.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTraysComment.SizeF = New System.Drawing.SizeF(315.4195!, 15.58336!)
        Me.lblTraysComment.StylePriority.UseFont = False
        '
        'XrSubYtdSizeData
        '
        Me.XrSubYtdSizeData.LocationFloat = New DevExpress.Utils.PointFloat(24.83343!, 87.83334!)
        Me.XrSubYtdSizeData.Name = "XrSubYtdSizeData"
        Me.XrSubYtdSizeData.SizeF = New System.Drawing.SizeF(714.0829!, 15.70835!)
        '
        'subScaleRebateReport
        '
        Me.subScaleRebateReport.LocationFloat = New DevExpress.Utils.PointFloat(24.83253!, 26.0!)
        Me.subScaleRebateReport.Name = "subScaleRebateReport"
        Me.subScaleRebateReport.SizeF = New System.Drawing.SizeF(746.7498!, 3.749974!)
        '
        'XrSubPackrunSizeData
        '
        Me.XrSubPackrunSizeData.LocationFloat = New DevExpress.Utils.PointFloat(24.8333!, 37.99997!)
        Me.XrSubPackrunSizeData.Name = "XrSubPackrunSizeData"
        Me.XrSubPackrunSizeData.SizeF = New System.Drawing.SizeF(714.0829!, 15.70835!)
        '
        'XrSubSummaryYTD
        '
        Me.XrSubSummaryYTD.LocationFloat = New DevExpress.Utils.PointFloat(24.83253!, 62.02082!)
        Me.XrSubSummaryYTD.Name = "XrSubSummaryYTD"
        Me.XrSubSummaryYTD.SizeF = New System.Drawing.SizeF(746.7498!, 15.70835!)
        '
        'GroupHeader1
        '
        Me.GroupHeader1.HeightF = 0.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        XrGroupSortingSummary1.Enabled = True
        XrGroupSortingSummary1.FieldName = "MMCountMin"
        Me.GroupHeader1.SortingSummary = XrGroupSortingSummary1
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblDetail})
        Me.GroupFooter1.HeightF = 18.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'tblDetail
        '
        Me.tblDetail.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblDetail.LocationFloat = New DevExpress.Utils.PointFloat(24.83339!, 0.0!)
        Me.tblDetail.Name = "tblDetail"
        Me.tblDetail.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.tblDetail.SizeF = New System.Drawing.SizeF(717.1721!, 18.0!)
        Me.tblDetail.StylePriority.UseBorders = False
        Me.tblDetail.StylePriority.UseTextAlignment = False
        Me.tblDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.colDetailSize, Me.colDetailPackType, Me.lblCountDetail, Me.XrTableCell7, Me.lblTCEsdetail, Me.lblKgsDetail, Me.lblPercentOfGrade, Me.lblPercentOfTotal})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.StylePriority.UseBorders = False
        Me.XrTableRow4.Weight = 1.0R
        '
        'colDetailSize
        '
        Me.colDetailSize.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.colDetailSize.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.ProductSizeCode")})
        Me.colDetailSize.Name = "colDetailSize"
        Me.colDetailSize.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.colDetailSize.StylePriority.UseBorders = False
        Me.colDetailSize.StylePriority.UsePadding = False
        Me.colDetailSize.StylePriority.UseTextAlignment = False
        Me.colDetailSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.colDetailSize.Weight = 1.3958004330440117R
        '
        'lblCountDetail
        '
        Me.lblCountDetail.Name = "lblCountDetail"
        Me.lblCountDetail.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.lblCountDetail.StylePriority.UsePadding = False
        Me.lblCountDetail.StylePriority.UseTextAlignment = False
        Me.lblCountDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblCountDetail.Weight = 0.55457251766820135R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell7.Weight = 0.67054052978644268R
        '
        'lblTCEsdetail
        '
        Me.lblTCEsdetail.Name = "lblTCEsdetail"
        Me.lblTCEsdetail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTCEsdetail.StylePriority.UsePadding = False
        Me.lblTCEsdetail.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:#,#.00}"
        Me.lblTCEsdetail.Summary = XrSummary1
        Me.lblTCEsdetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTCEsdetail.Weight = 0.73175995008104521R
        '
        'lblKgsDetail
        '
        Me.lblKgsDetail.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblKgsDetail.Name = "lblKgsDetail"
        Me.lblKgsDetail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblKgsDetail.StylePriority.UseFont = False
        Me.lblKgsDetail.StylePriority.UsePadding = False
        Me.lblKgsDetail.StylePriority.UseTextAlignment = False
        Me.lblKgsDetail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblKgsDetail.Weight = 0.6648766979956637R
        '
        'lblPercentOfGrade
        '
        Me.lblPercentOfGrade.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblPercentOfGrade.Name = "lblPercentOfGrade"
        Me.lblPercentOfGrade.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblPercentOfGrade.StylePriority.UseFont = False
        Me.lblPercentOfGrade.StylePriority.UsePadding = False
        Me.lblPercentOfGrade.StylePriority.UseTextAlignment = False
        Me.lblPercentOfGrade.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblPercentOfGrade.Weight = 0.89452882689608561R
        '
        'lblPercentOfTotal
        '
        Me.lblPercentOfTotal.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lblPercentOfTotal.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.lblPercentOfTotal.Name = "lblPercentOfTotal"
        Me.lblPercentOfTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblPercentOfTotal.StylePriority.UseBorders = False
        Me.lblPercentOfTotal.StylePriority.UseFont = False
        Me.lblPercentOfTotal.StylePriority.UsePadding = False
        Me.lblPercentOfTotal.StylePriority.UseTextAlignment = False
        Me.lblPercentOfTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblPercentOfTotal.Weight = 0.89018305687828597R
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2})
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("GradeCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 26.00001!
        Me.GroupHeader2.Level = 2
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'XrLabel2
        '
        Me.XrLabel2.BackColor = System.Drawing.Color.LightGray
        Me.XrLabel2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.GradeDescription")})
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(24.83292!, 10.00001!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(717.1725!, 16.0!)
        Me.XrLabel2.StylePriority.UseBackColor = False
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UsePadding = False
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblFooter2})
        Me.GroupFooter2.HeightF = 17.70833!
        Me.GroupFooter2.Level = 2
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'tblFooter2
        '
        Me.tblFooter2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblFooter2.LocationFloat = New DevExpress.Utils.PointFloat(24.83292!, 0.0!)
        Me.tblFooter2.Name = "tblFooter2"
        Me.tblFooter2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6})
        Me.tblFooter2.SizeF = New System.Drawing.SizeF(717.1725!, 17.0!)
        Me.tblFooter2.StylePriority.UseBorders = False
        Me.tblFooter2.StylePriority.UseTextAlignment = False
        Me.tblFooter2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblAverageSize, Me.XrTableCell1, Me.lblTCETotal, Me.lblKGsTotal, Me.lblPercentOfGradeTotal, Me.lblPercentOfTotalTotal})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'lblAverageSize
        '
        Me.lblAverageSize.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblAverageSize.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAverageSize.Name = "lblAverageSize"
        Me.lblAverageSize.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 5, 0, 0, 100.0!)
        Me.lblAverageSize.StylePriority.UseBorders = False
        Me.lblAverageSize.StylePriority.UseFont = False
        Me.lblAverageSize.StylePriority.UsePadding = False
        Me.lblAverageSize.StylePriority.UseTextAlignment = False
        Me.lblAverageSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.lblAverageSize.Weight = 1.3983708751578017R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.PackedQuantity")})
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:#,#}"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell1.Summary = XrSummary2
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell1.Weight = 2.3523338607110472R
        '
        'lblTCETotal
        '
        Me.lblTCETotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblTCETotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTCETotal.Name = "lblTCETotal"
        Me.lblTCETotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTCETotal.StylePriority.UseBorders = False
        Me.lblTCETotal.StylePriority.UseFont = False
        Me.lblTCETotal.StylePriority.UsePadding = False
        Me.lblTCETotal.StylePriority.UseTextAlignment = False
        XrSummary3.FormatString = "{0:#,0.00}"
        Me.lblTCETotal.Summary = XrSummary3
        Me.lblTCETotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTCETotal.Weight = 0.73310502117108593R
        '
        'lblKGsTotal
        '
        Me.lblKGsTotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblKGsTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblKGsTotal.Name = "lblKGsTotal"
        Me.lblKGsTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblKGsTotal.StylePriority.UseBorders = False
        Me.lblKGsTotal.StylePriority.UseFont = False
        Me.lblKGsTotal.StylePriority.UsePadding = False
        Me.lblKGsTotal.StylePriority.UseTextAlignment = False
        Me.lblKGsTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblKGsTotal.Weight = 0.66610003252160871R
        '
        'lblPercentOfGradeTotal
        '
        Me.lblPercentOfGradeTotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblPercentOfGradeTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblPercentOfGradeTotal.Name = "lblPercentOfGradeTotal"
        Me.lblPercentOfGradeTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblPercentOfGradeTotal.StylePriority.UseBorders = False
        Me.lblPercentOfGradeTotal.StylePriority.UseFont = False
        Me.lblPercentOfGradeTotal.StylePriority.UsePadding = False
        Me.lblPercentOfGradeTotal.StylePriority.UseTextAlignment = False
        Me.lblPercentOfGradeTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblPercentOfGradeTotal.Weight = 0.89617189300231262R
        '
        'lblPercentOfTotalTotal
        '
        Me.lblPercentOfTotalTotal.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblPercentOfTotalTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblPercentOfTotalTotal.Name = "lblPercentOfTotalTotal"
        Me.lblPercentOfTotalTotal.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblPercentOfTotalTotal.StylePriority.UseBorders = False
        Me.lblPercentOfTotalTotal.StylePriority.UseFont = False
        Me.lblPercentOfTotalTotal.StylePriority.UsePadding = False
        Me.lblPercentOfTotalTotal.StylePriority.UseTextAlignment = False
        Me.lblPercentOfTotalTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblPercentOfTotalTotal.Weight = 0.8918187972384586R
        '
        'GroupHeader4
        '
        Me.GroupHeader4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblHeader})
        Me.GroupHeader4.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("IsWaste", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader4.HeightF = 23.45832!
        Me.GroupHeader4.Level = 3
        Me.GroupHeader4.Name = "GroupHeader4"
        '
        'tblHeader
        '
        Me.tblHeader.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblHeader.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.tblHeader.LocationFloat = New DevExpress.Utils.PointFloat(24.83342!, 0.0!)
        Me.tblHeader.Name = "tblHeader"
        Me.tblHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.tblHeader.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5})
        Me.tblHeader.SizeF = New System.Drawing.SizeF(717.172!, 22.0!)
        Me.tblHeader.StylePriority.UseBorders = False
        Me.tblHeader.StylePriority.UseFont = False
        Me.tblHeader.StylePriority.UsePadding = False
        Me.tblHeader.StylePriority.UseTextAlignment = False
        Me.tblHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.colHeaderSize, Me.XrTableCell3, Me.colHeaderPackType, Me.XrTableCell13, Me.XrTableCell14, Me.XrTableCell15, Me.XrTableCell18, Me.XrTableCell16})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 1.0R
        '
        'colHeaderSize
        '
        Me.colHeaderSize.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.colHeaderSize.Name = "colHeaderSize"
        Me.colHeaderSize.StylePriority.UseBorders = False
        Me.colHeaderSize.StylePriority.UseTextAlignment = False
        Me.colHeaderSize.Text = "Size"
        Me.colHeaderSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.colHeaderSize.Weight = 1.4641140665584285R
        '
        'colHeaderPackType
        '
        Me.colHeaderPackType.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.colHeaderPackType.Name = "colHeaderPackType"
        Me.colHeaderPackType.StylePriority.UseBorders = False
        Me.colHeaderPackType.StylePriority.UseTextAlignment = False
        Me.colHeaderPackType.Text = "Count"
        Me.colHeaderPackType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.colHeaderPackType.Weight = 0.58171462250718817R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.StylePriority.UseBorders = False
        Me.XrTableCell13.StylePriority.UseForeColor = False
        Me.XrTableCell13.StylePriority.UseTextAlignment = False
        Me.XrTableCell13.Text = "Units"
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell13.Weight = 0.70335987465919579R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell14.StylePriority.UseBorders = False
        Me.XrTableCell14.StylePriority.UsePadding = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.Text = "TCEs"
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell14.Weight = 0.76757406583939612R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UseBorders = False
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.Text = "KGs"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell15.Weight = 0.69741698897450192R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell18.StylePriority.UseBorders = False
        Me.XrTableCell18.StylePriority.UsePadding = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "% of Grade"
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell18.Weight = 0.9383079263037754R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
        Me.XrTableCell16.StylePriority.UseBorders = False
        Me.XrTableCell16.StylePriority.UsePadding = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.Text = "% of Total"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell16.Weight = 0.93375116212268483R
        '
        'GroupFooter4
        '
        Me.GroupFooter4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblFooter4})
        Me.GroupFooter4.HeightF = 32.29167!
        Me.GroupFooter4.Level = 3
        Me.GroupFooter4.Name = "GroupFooter4"
        '
        'tblFooter4
        '
        Me.tblFooter4.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.tblFooter4.LocationFloat = New DevExpress.Utils.PointFloat(24.83253!, 4.0!)
        Me.tblFooter4.Name = "tblFooter4"
        Me.tblFooter4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow12})
        Me.tblFooter4.SizeF = New System.Drawing.SizeF(717.1729!, 17.0!)
        Me.tblFooter4.StylePriority.UseBorders = False
        Me.tblFooter4.StylePriority.UseTextAlignment = False
        Me.tblFooter4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblMarketable, Me.XrTableCell2, Me.lblTotalTCEMarketable, Me.lbllblTotalKGMarketable, Me.lblMarketablePercent})
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Weight = 1.0R
        '
        'lblMarketable
        '
        Me.lblMarketable.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblMarketable.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblMarketable.Name = "lblMarketable"
        Me.lblMarketable.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 5, 0, 0, 100.0!)
        Me.lblMarketable.StylePriority.UseBorders = False
        Me.lblMarketable.StylePriority.UseFont = False
        Me.lblMarketable.StylePriority.UsePadding = False
        Me.lblMarketable.StylePriority.UseTextAlignment = False
        Me.lblMarketable.Text = "Total:"
        Me.lblMarketable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblMarketable.Weight = 0.93883585670617428R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.PackedQuantity")})
        Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseBorders = False
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        XrSummary4.FormatString = "{0:#,#}"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell2.Summary = XrSummary4
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell2.Weight = 1.5793022797629769R
        '
        'lblTotalTCEMarketable
        '
        Me.lblTotalTCEMarketable.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblTotalTCEMarketable.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotalTCEMarketable.Name = "lblTotalTCEMarketable"
        Me.lblTotalTCEMarketable.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblTotalTCEMarketable.StylePriority.UseBorders = False
        Me.lblTotalTCEMarketable.StylePriority.UseFont = False
        Me.lblTotalTCEMarketable.StylePriority.UsePadding = False
        Me.lblTotalTCEMarketable.StylePriority.UseTextAlignment = False
        Me.lblTotalTCEMarketable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblTotalTCEMarketable.Weight = 0.49218955946836559R
        '
        'lbllblTotalKGMarketable
        '
        Me.lbllblTotalKGMarketable.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lbllblTotalKGMarketable.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lbllblTotalKGMarketable.Name = "lbllblTotalKGMarketable"
        Me.lbllblTotalKGMarketable.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lbllblTotalKGMarketable.StylePriority.UseBorders = False
        Me.lbllblTotalKGMarketable.StylePriority.UseFont = False
        Me.lbllblTotalKGMarketable.StylePriority.UsePadding = False
        Me.lbllblTotalKGMarketable.StylePriority.UseTextAlignment = False
        Me.lbllblTotalKGMarketable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lbllblTotalKGMarketable.Weight = 0.44720471965434261R
        '
        'lblMarketablePercent
        '
        Me.lblMarketablePercent.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblMarketablePercent.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblMarketablePercent.Name = "lblMarketablePercent"
        Me.lblMarketablePercent.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblMarketablePercent.StylePriority.UseBorders = False
        Me.lblMarketablePercent.StylePriority.UseFont = False
        Me.lblMarketablePercent.StylePriority.UsePadding = False
        Me.lblMarketablePercent.StylePriority.UseTextAlignment = False
        Me.lblMarketablePercent.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.lblMarketablePercent.Weight = 1.2004140800063001R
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
        'GroupHeader3
        '
        Me.GroupHeader3.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ProductSizeCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader3.HeightF = 0.0!
        Me.GroupHeader3.Level = 1
        Me.GroupHeader3.Name = "GroupHeader3"
        '
        'GroupFooter3
        '
        Me.GroupFooter3.HeightF = 0.0!
        Me.GroupFooter3.Level = 1
        Me.GroupFooter3.Name = "GroupFooter3"
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Pack Type"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 1.1778618365271238R
        '
        'colDetailPackType
        '
        Me.colDetailPackType.Multiline = True
        Me.colDetailPackType.Name = "colDetailPackType"
        Me.colDetailPackType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
        Me.colDetailPackType.StylePriority.UsePadding = False
        Me.colDetailPackType.StylePriority.UseTextAlignment = False
        Me.colDetailPackType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.colDetailPackType.Weight = 1.1229051869578663R
        '
        'RunPackoutReportASPCombined
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.ReportHeader, Me.ReportFooter, Me.GroupHeader1, Me.GroupFooter1, Me.GroupHeader2, Me.GroupFooter2, Me.GroupHeader4, Me.GroupFooter4, Me.GroupHeader3, Me.GroupFooter3})
        Me.DataAdapter = Me.Vw_RunPackoutReportTableAdapter
        Me.DataMember = "vw_RunPackoutReport"
        Me.DataSource = Me.RunPackoutReportDatasource1
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(31, 23, 9, 11)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "19.1"
        CType(Me.tblDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblFooter2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblFooter4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupHeader4 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblRunDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblVarieties As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProduce As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents RunPackoutReportDatasource1 As DorleZa.Reporting.RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents tblHeader As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents colHeaderSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tblDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents colDetailSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCEsdetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblKgsDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblFooter2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblAverageSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCETotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblKGsTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblFooter4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalTCEMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbllblTotalKGMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrSubPackrunSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubSummaryYTD As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblCountDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents colHeaderPackType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents subScaleRebateReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubYtdSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents txtGrowerNote As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents colDetailPackType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell

End Class
