<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FreightLegReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Form overrides dispose to clean up the component list.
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
        Dim xrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Me.vw_FreightLegReportTableAdapter = New DorleZa.Reporting.FreightLegReportDataSourceTableAdapters.vw_FreightLegReportTableAdapter
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel
        Me.FreightLegReportDataSource1 = New DorleZa.Reporting.FreightLegReportDataSource
        Me.XrLine4 = New DevExpress.XtraReports.UI.XRLine
        Me.XrLine5 = New DevExpress.XtraReports.UI.XRLine
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLine6 = New DevExpress.XtraReports.UI.XRLine
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblPaymentDue = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblGSTNo = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblBCTINo = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblInvoiceDate = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLabel20 = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblCompanyTitle = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblCompanyTitleSmall = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblCompanyAddress = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblCompanyAddress2 = New DevExpress.XtraReports.UI.XRLabel
        Me.xrLblCompanyAddress3 = New DevExpress.XtraReports.UI.XRLabel
        Me.xrPicLogo = New DevExpress.XtraReports.UI.XRPictureBox
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel
        CType(Me.FreightLegReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel16, Me.XrLabel15, Me.XrLabel9, Me.XrLabel8, Me.XrLabel7})
        Me.Detail.HeightF = 23.0!
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.Expanded = False
        Me.PageHeader.HeightF = 84.45831!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Visible = False
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(9.536743E-05!, 76.45833!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(786.9999!, 7.999985!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'vw_FreightLegReportTableAdapter
        '
        Me.vw_FreightLegReportTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.XrLabel4, Me.XrLabel3, Me.XrLabel2, Me.XrLabel1})
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchRef", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 34.79169!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Level = 1
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrLabel1
        '
        Me.XrLabel1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.DespatchRef")})
        Me.XrLabel1.Dpi = 100.0!
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(206.5833!, 7.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(181.7917!, 23.0!)
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.DespatchDate")})
        Me.XrLabel2.Dpi = 100.0!
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(537.3334!, 7.0!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(148.9583!, 23.0!)
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.Dpi = 100.0!
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(24.79169!, 7.0!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(181.7917!, 23.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Despatch Ref"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel4
        '
        Me.XrLabel4.Dpi = 100.0!
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(388.375!, 7.0!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(148.9583!, 23.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Despatch Date"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 100.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(24.79169!, 32.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(762.2083!, 2.083334!)
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel14, Me.XrLabel13, Me.XrLine5, Me.XrLine4, Me.XrLabel12, Me.XrLabel11, Me.XrLabel10, Me.XrLabel6, Me.XrLabel5})
        Me.GroupHeader2.Dpi = 100.0!
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("TransportCompanyId", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 61.29169!
        Me.GroupHeader2.KeepTogether = True
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'XrLabel5
        '
        Me.XrLabel5.Dpi = 100.0!
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(52.79169!, 4.0!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(181.7917!, 23.0!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.Text = "Transport Company"
        '
        'XrLabel6
        '
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.TransportCompanyDescription")})
        Me.XrLabel6.Dpi = 100.0!
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(234.5834!, 4.0!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(388.0417!, 23.0!)
        '
        'XrLabel7
        '
        Me.XrLabel7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.DestinationFacilityDescription")})
        Me.XrLabel7.Dpi = 100.0!
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(367.6667!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(229.7084!, 23.0!)
        '
        'XrLabel8
        '
        Me.XrLabel8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.Rate")})
        Me.XrLabel8.Dpi = 100.0!
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(597.375!, 0.0!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(104.7083!, 23.0!)
        '
        'XrLabel9
        '
        Me.XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.FuelLevy")})
        Me.XrLabel9.Dpi = 100.0!
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(702.0833!, 0.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(84.91663!, 23.0!)
        '
        'XrLabel10
        '
        Me.XrLabel10.Dpi = 100.0!
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(367.6667!, 32.64583!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(229.7084!, 23.0!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.Text = "Destination"
        '
        'XrLabel11
        '
        Me.XrLabel11.Dpi = 100.0!
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(597.3751!, 32.64583!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(104.7083!, 23.0!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.Text = "Rate"
        '
        'XrLabel12
        '
        Me.XrLabel12.Dpi = 100.0!
        Me.XrLabel12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(702.0834!, 32.64583!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(84.91656!, 23.0!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.Text = "Fuel Levy"
        '
        'FreightLegReportDataSource1
        '
        Me.FreightLegReportDataSource1.DataSetName = "FreightLegReportDataSource"
        Me.FreightLegReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'XrLine4
        '
        Me.XrLine4.Dpi = 100.0!
        Me.XrLine4.LocationFloat = New DevExpress.Utils.PointFloat(52.79169!, 26.99999!)
        Me.XrLine4.Name = "XrLine4"
        Me.XrLine4.SizeF = New System.Drawing.SizeF(734.2083!, 5.645847!)
        '
        'XrLine5
        '
        Me.XrLine5.Dpi = 100.0!
        Me.XrLine5.LocationFloat = New DevExpress.Utils.PointFloat(52.79169!, 55.64585!)
        Me.XrLine5.Name = "XrLine5"
        Me.XrLine5.SizeF = New System.Drawing.SizeF(734.2083!, 5.645847!)
        '
        'XrLabel13
        '
        Me.XrLabel13.Dpi = 100.0!
        Me.XrLabel13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(213.875!, 32.64583!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(153.7917!, 23.0!)
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.Text = "Quantity"
        '
        'XrLabel14
        '
        Me.XrLabel14.Dpi = 100.0!
        Me.XrLabel14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(52.79169!, 32.64583!)
        Me.XrLabel14.Name = "XrLabel14"
        Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel14.SizeF = New System.Drawing.SizeF(161.0833!, 23.0!)
        Me.XrLabel14.StylePriority.UseFont = False
        Me.XrLabel14.Text = "Pallet Number"
        '
        'XrLabel15
        '
        Me.XrLabel15.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.Quantity")})
        Me.XrLabel15.Dpi = 100.0!
        Me.XrLabel15.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(213.875!, 0.0!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(153.7917!, 23.0!)
        Me.XrLabel15.StylePriority.UseFont = False
        '
        'XrLabel16
        '
        Me.XrLabel16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.PalletNumber")})
        Me.XrLabel16.Dpi = 100.0!
        Me.XrLabel16.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(52.79166!, 0.0!)
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(161.0833!, 23.0!)
        Me.XrLabel16.StylePriority.UseFont = False
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine6, Me.XrLabel22})
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.HeightF = 28.64585!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrLabel22
        '
        Me.XrLabel22.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.Rate")})
        Me.XrLabel22.Dpi = 100.0!
        Me.XrLabel22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(597.375!, 5.645847!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(104.7083!, 23.0!)
        Me.XrLabel22.StylePriority.UseFont = False
        xrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrLabel22.Summary = xrSummary1
        '
        'XrLine6
        '
        Me.XrLine6.Dpi = 100.0!
        Me.XrLine6.LocationFloat = New DevExpress.Utils.PointFloat(597.375!, 0.0!)
        Me.XrLine6.Name = "XrLine6"
        Me.XrLine6.SizeF = New System.Drawing.SizeF(104.7083!, 5.645847!)
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrPicLogo, Me.xrLblCompanyTitleSmall, Me.xrLblCompanyAddress, Me.xrLblCompanyAddress2, Me.xrLblCompanyAddress3, Me.xrLblCompanyTitle, Me.XrLabel17, Me.XrLabel18, Me.XrLabel19, Me.xrLblPaymentDue, Me.xrLblGSTNo, Me.xrLblBCTINo, Me.xrLblInvoiceDate, Me.xrLabel20})
        Me.ReportHeader.Dpi = 100.0!
        Me.ReportHeader.HeightF = 215.625!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'XrLabel17
        '
        Me.XrLabel17.Dpi = 100.0!
        Me.XrLabel17.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(551.3334!, 132.2083!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(100.5417!, 23.0!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.StylePriority.UseTextAlignment = False
        Me.XrLabel17.Text = "BCTI No."
        Me.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel18
        '
        Me.XrLabel18.Dpi = 100.0!
        Me.XrLabel18.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(551.3334!, 155.2083!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(100.5417!, 23.0!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.StylePriority.UseTextAlignment = False
        Me.XrLabel18.Text = "GST No."
        Me.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel19
        '
        Me.XrLabel19.Dpi = 100.0!
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(551.3334!, 178.2083!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(100.5417!, 23.0!)
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.Text = "Payment Due"
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblPaymentDue
        '
        Me.xrLblPaymentDue.Dpi = 100.0!
        Me.xrLblPaymentDue.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.xrLblPaymentDue.LocationFloat = New DevExpress.Utils.PointFloat(652.0416!, 178.2083!)
        Me.xrLblPaymentDue.Name = "xrLblPaymentDue"
        Me.xrLblPaymentDue.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblPaymentDue.SizeF = New System.Drawing.SizeF(138.9584!, 23.0!)
        Me.xrLblPaymentDue.StylePriority.UseFont = False
        Me.xrLblPaymentDue.StylePriority.UseTextAlignment = False
        Me.xrLblPaymentDue.Text = "xrLblPaymentDue"
        Me.xrLblPaymentDue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblGSTNo
        '
        Me.xrLblGSTNo.Dpi = 100.0!
        Me.xrLblGSTNo.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.xrLblGSTNo.LocationFloat = New DevExpress.Utils.PointFloat(651.8751!, 155.2083!)
        Me.xrLblGSTNo.Name = "xrLblGSTNo"
        Me.xrLblGSTNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblGSTNo.SizeF = New System.Drawing.SizeF(139.1249!, 22.99998!)
        Me.xrLblGSTNo.StylePriority.UseFont = False
        Me.xrLblGSTNo.StylePriority.UseTextAlignment = False
        Me.xrLblGSTNo.Text = "xrLblGSTNo"
        Me.xrLblGSTNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblBCTINo
        '
        Me.xrLblBCTINo.Dpi = 100.0!
        Me.xrLblBCTINo.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.xrLblBCTINo.LocationFloat = New DevExpress.Utils.PointFloat(652.0416!, 132.2083!)
        Me.xrLblBCTINo.Name = "xrLblBCTINo"
        Me.xrLblBCTINo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblBCTINo.SizeF = New System.Drawing.SizeF(138.9584!, 23.00001!)
        Me.xrLblBCTINo.StylePriority.UseFont = False
        Me.xrLblBCTINo.StylePriority.UseTextAlignment = False
        Me.xrLblBCTINo.Text = "xrLblBCTINo"
        Me.xrLblBCTINo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblInvoiceDate
        '
        Me.xrLblInvoiceDate.Dpi = 100.0!
        Me.xrLblInvoiceDate.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.xrLblInvoiceDate.LocationFloat = New DevExpress.Utils.PointFloat(652.0416!, 109.2083!)
        Me.xrLblInvoiceDate.Name = "xrLblInvoiceDate"
        Me.xrLblInvoiceDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblInvoiceDate.SizeF = New System.Drawing.SizeF(138.9584!, 23.0!)
        Me.xrLblInvoiceDate.StylePriority.UseFont = False
        Me.xrLblInvoiceDate.StylePriority.UseTextAlignment = False
        Me.xrLblInvoiceDate.Text = "xrLblInvoiceDate"
        Me.xrLblInvoiceDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLabel20
        '
        Me.xrLabel20.Dpi = 100.0!
        Me.xrLabel20.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(551.3335!, 109.2083!)
        Me.xrLabel20.Name = "xrLabel20"
        Me.xrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLabel20.SizeF = New System.Drawing.SizeF(100.5417!, 23.0!)
        Me.xrLabel20.StylePriority.UseFont = False
        Me.xrLabel20.StylePriority.UseTextAlignment = False
        Me.xrLabel20.Text = "Invoice Date"
        Me.xrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblCompanyTitle
        '
        Me.xrLblCompanyTitle.Dpi = 100.0!
        Me.xrLblCompanyTitle.Font = New System.Drawing.Font("Tahoma", 13.75!, System.Drawing.FontStyle.Bold)
        Me.xrLblCompanyTitle.LocationFloat = New DevExpress.Utils.PointFloat(254.6042!, 10.00001!)
        Me.xrLblCompanyTitle.Name = "xrLblCompanyTitle"
        Me.xrLblCompanyTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblCompanyTitle.SizeF = New System.Drawing.SizeF(281.7917!, 43.66666!)
        Me.xrLblCompanyTitle.StylePriority.UseFont = False
        Me.xrLblCompanyTitle.StylePriority.UseTextAlignment = False
        Me.xrLblCompanyTitle.Text = "xrLblCompanyTitle"
        Me.xrLblCompanyTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'xrLblCompanyTitleSmall
        '
        Me.xrLblCompanyTitleSmall.Dpi = 100.0!
        Me.xrLblCompanyTitleSmall.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xrLblCompanyTitleSmall.LocationFloat = New DevExpress.Utils.PointFloat(12.00027!, 109.2083!)
        Me.xrLblCompanyTitleSmall.Name = "xrLblCompanyTitleSmall"
        Me.xrLblCompanyTitleSmall.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblCompanyTitleSmall.SizeF = New System.Drawing.SizeF(308.875!, 23.0!)
        Me.xrLblCompanyTitleSmall.StylePriority.UseFont = False
        Me.xrLblCompanyTitleSmall.StylePriority.UseTextAlignment = False
        Me.xrLblCompanyTitleSmall.Text = "xrLblCompanyTitleSmall"
        Me.xrLblCompanyTitleSmall.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblCompanyAddress
        '
        Me.xrLblCompanyAddress.Dpi = 100.0!
        Me.xrLblCompanyAddress.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xrLblCompanyAddress.LocationFloat = New DevExpress.Utils.PointFloat(12.00021!, 132.2083!)
        Me.xrLblCompanyAddress.Name = "xrLblCompanyAddress"
        Me.xrLblCompanyAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblCompanyAddress.SizeF = New System.Drawing.SizeF(308.875!, 23.00001!)
        Me.xrLblCompanyAddress.StylePriority.UseFont = False
        Me.xrLblCompanyAddress.StylePriority.UseTextAlignment = False
        Me.xrLblCompanyAddress.Text = "xrLblCompanyAddress"
        Me.xrLblCompanyAddress.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblCompanyAddress2
        '
        Me.xrLblCompanyAddress2.Dpi = 100.0!
        Me.xrLblCompanyAddress2.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xrLblCompanyAddress2.LocationFloat = New DevExpress.Utils.PointFloat(12.00021!, 155.2083!)
        Me.xrLblCompanyAddress2.Name = "xrLblCompanyAddress2"
        Me.xrLblCompanyAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblCompanyAddress2.SizeF = New System.Drawing.SizeF(308.875!, 23.0!)
        Me.xrLblCompanyAddress2.StylePriority.UseFont = False
        Me.xrLblCompanyAddress2.StylePriority.UseTextAlignment = False
        Me.xrLblCompanyAddress2.Text = "xrLblCompanyAddress2"
        Me.xrLblCompanyAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrLblCompanyAddress3
        '
        Me.xrLblCompanyAddress3.Dpi = 100.0!
        Me.xrLblCompanyAddress3.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xrLblCompanyAddress3.LocationFloat = New DevExpress.Utils.PointFloat(12.00021!, 178.2083!)
        Me.xrLblCompanyAddress3.Name = "xrLblCompanyAddress3"
        Me.xrLblCompanyAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.xrLblCompanyAddress3.SizeF = New System.Drawing.SizeF(308.875!, 22.99999!)
        Me.xrLblCompanyAddress3.StylePriority.UseFont = False
        Me.xrLblCompanyAddress3.StylePriority.UseTextAlignment = False
        Me.xrLblCompanyAddress3.Text = "xrLblCompanyAddress3"
        Me.xrLblCompanyAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'xrPicLogo
        '
        Me.xrPicLogo.Dpi = 100.0!
        Me.xrPicLogo.LocationFloat = New DevExpress.Utils.PointFloat(24.79172!, 0.0!)
        Me.xrPicLogo.Name = "xrPicLogo"
        Me.xrPicLogo.SizeF = New System.Drawing.SizeF(131.2501!, 109.2083!)
        Me.xrPicLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Dpi = 100.0!
        Me.GroupFooter2.HeightF = 0.0!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel23, Me.XrLabel21})
        Me.ReportFooter.Dpi = 100.0!
        Me.ReportFooter.HeightF = 60.41667!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrLabel21
        '
        Me.XrLabel21.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegReport.Rate")})
        Me.XrLabel21.Dpi = 100.0!
        Me.XrLabel21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(597.3751!, 0.0!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(104.7083!, 23.0!)
        Me.XrLabel21.StylePriority.UseFont = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrLabel21.Summary = XrSummary2
        '
        'XrLabel23
        '
        Me.XrLabel23.Dpi = 100.0!
        Me.XrLabel23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(448.4168!, 0.0!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(148.9583!, 23.0!)
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.StylePriority.UseTextAlignment = False
        Me.XrLabel23.Text = "Total"
        Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'FreightLegReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader1, Me.GroupHeader2, Me.GroupFooter1, Me.ReportHeader, Me.GroupFooter2, Me.ReportFooter})
        Me.DataAdapter = Me.vw_FreightLegReportTableAdapter
        Me.DataMember = "vw_FreightLegReport"
        Me.DataSource = Me.FreightLegReportDataSource1
        Me.Margins = New System.Drawing.Printing.Margins(16, 20, 25, 25)
        Me.Version = "16.2"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter2, 0)
        Me.Controls.SetChildIndex(Me.ReportHeader, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.FreightLegReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents vw_FreightLegReportTableAdapter As FreightLegReportDataSourceTableAdapters.vw_FreightLegReportTableAdapter
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine5 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents FreightLegReportDataSource1 As DorleZa.Reporting.FreightLegReportDataSource
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine6 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents xrLblCompanyTitleSmall As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblCompanyAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblCompanyAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblCompanyAddress3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblCompanyTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblPaymentDue As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblGSTNo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblBCTINo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLblInvoiceDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrPicLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel

End Class
