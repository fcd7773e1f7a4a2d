<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FreightLegInvoiceReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Print Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FreightLegInvoiceReportDatasource1 As DorleZa.Reporting.FreightLegInvoiceReportDataSource
    Friend WithEvents vw_FreightLegInvoiceReportTableAdapter As DorleZa.Reporting.FreightLegInvoiceReportDataSourceTableAdapters.vw_FreightLegInvoiceReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tcLegDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tcDestination As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPacks As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellInvoiceNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellInvoiceDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPaymentDueDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPacks As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellCustomerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellFuelLevy As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellTransportCompanyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellContactDetails As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellGstNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents tcReference As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellFuelLevy As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationGstNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSubTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblFaf As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents FAFAmount As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents lblOrgNameTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GstAmount As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents InvoiceTotal As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents tcLegNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Print Designer
    'It can be modified using the Print Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.tcReference = New DevExpress.XtraReports.UI.XRTableCell
        Me.tcLegNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.tcLegDate = New DevExpress.XtraReports.UI.XRTableCell
        Me.tcDestination = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellPacks = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellRate = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellFuelLevy = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellPacks = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellRate = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellFuelLevy = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellContactDetails = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellGstNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand
        Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow13 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell
        Me.lblSubTotal = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow14 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell
        Me.lblFaf = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell
        Me.lblGst = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow17 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell
        Me.lblTotal = New DevExpress.XtraReports.UI.XRTableCell
        Me.FreightLegInvoiceReportDatasource1 = New DorleZa.Reporting.FreightLegInvoiceReportDataSource
        Me.vw_FreightLegInvoiceReportTableAdapter = New DorleZa.Reporting.FreightLegInvoiceReportDataSourceTableAdapters.vw_FreightLegInvoiceReportTableAdapter
        Me.XrTable7 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow10 = New DevExpress.XtraReports.UI.XRTableRow
        Me.lblOrgAddress1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow11 = New DevExpress.XtraReports.UI.XRTableRow
        Me.lblOrgAddress2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow12 = New DevExpress.XtraReports.UI.XRTableRow
        Me.lblOrgAddress3 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell
        Me.lblOrganisationGstNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine
        Me.FAFAmount = New DevExpress.XtraReports.UI.CalculatedField
        Me.lblOrgNameTitle = New DevExpress.XtraReports.UI.XRLabel
        Me.GstAmount = New DevExpress.XtraReports.UI.CalculatedField
        Me.InvoiceTotal = New DevExpress.XtraReports.UI.CalculatedField
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FreightLegInvoiceReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 18.0!
        Me.Detail.KeepTogether = True
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchRef", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("Destination", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("PalletNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblOrgNameTitle, Me.XrLine3, Me.XrTable4, Me.XrTable3, Me.XrTable2, Me.XrTable7})
        Me.PageHeader.HeightF = 306.9755!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.txtVersion, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportCriteria, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrPictureBoxLogo, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable7, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable2, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable3, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable4, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine3, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblOrgNameTitle, 0)
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 197.5082!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(777.0001!, 8.0!)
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
        Me.txtReportCriteria.SizeF = New System.Drawing.SizeF(633.7083!, 2.0!)
        Me.txtReportCriteria.StylePriority.UseFont = False
        Me.txtReportCriteria.Visible = False
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Dpi = 100.0!
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(774.8168!, 18.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.tcReference, Me.tcLegNumber, Me.tcLegDate, Me.tcDestination, Me.DetailXrTableRowFieldCellPalletNumber, Me.DetailXrTableRowFieldCellPacks, Me.DetailXrTableRowFieldCellRate, Me.DetailXrTableRowFieldCellFuelLevy})
        Me.DetailFieldTable0Row.Dpi = 100.0!
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'tcReference
        '
        Me.tcReference.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.DespatchRef")})
        Me.tcReference.Dpi = 100.0!
        Me.tcReference.Name = "tcReference"
        Me.tcReference.StylePriority.UseTextAlignment = False
        Me.tcReference.Text = "tcReference"
        Me.tcReference.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.tcReference.Weight = 41.666294930167671R
        '
        'tcLegNumber
        '
        Me.tcLegNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.FreightLegNumber")})
        Me.tcLegNumber.Dpi = 100.0!
        Me.tcLegNumber.Name = "tcLegNumber"
        Me.tcLegNumber.StylePriority.UseTextAlignment = False
        Me.tcLegNumber.Text = "tcLegNumber"
        Me.tcLegNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.tcLegNumber.Weight = 25.290668014130438R
        '
        'tcLegDate
        '
        Me.tcLegDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.FreightLegDate", "{0:dd/MM/yy}")})
        Me.tcLegDate.Dpi = 100.0!
        Me.tcLegDate.Name = "tcLegDate"
        Me.tcLegDate.StylePriority.UseTextAlignment = False
        Me.tcLegDate.Text = "tcLegDate"
        Me.tcLegDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.tcLegDate.Weight = 44.619984130329722R
        '
        'tcDestination
        '
        Me.tcDestination.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.Destination")})
        Me.tcDestination.Dpi = 100.0!
        Me.tcDestination.Name = "tcDestination"
        Me.tcDestination.StylePriority.UseTextAlignment = False
        Me.tcDestination.Text = "tcDestination"
        Me.tcDestination.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.tcDestination.Weight = 65.546692341172986R
        '
        'DetailXrTableRowFieldCellPalletNumber
        '
        Me.DetailXrTableRowFieldCellPalletNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.PalletNumber")})
        Me.DetailXrTableRowFieldCellPalletNumber.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPalletNumber.Name = "DetailXrTableRowFieldCellPalletNumber"
        Me.DetailXrTableRowFieldCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPalletNumber.Text = "DetailXrTableRowFieldCellPalletNumber"
        Me.DetailXrTableRowFieldCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPalletNumber.Weight = 54.745996929126785R
        '
        'DetailXrTableRowFieldCellPacks
        '
        Me.DetailXrTableRowFieldCellPacks.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.Packs")})
        Me.DetailXrTableRowFieldCellPacks.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellPacks.Name = "DetailXrTableRowFieldCellPacks"
        Me.DetailXrTableRowFieldCellPacks.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPacks.Text = "DetailXrTableRowFieldCellPacks"
        Me.DetailXrTableRowFieldCellPacks.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellPacks.Weight = 30.517870975976606R
        '
        'DetailXrTableRowFieldCellRate
        '
        Me.DetailXrTableRowFieldCellRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.FuelLevy", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellRate.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellRate.Name = "DetailXrTableRowFieldCellRate"
        Me.DetailXrTableRowFieldCellRate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellRate.Text = "DetailXrTableRowFieldCellRate"
        Me.DetailXrTableRowFieldCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellRate.Weight = 30.222383526456674R
        '
        'DetailXrTableRowFieldCellFuelLevy
        '
        Me.DetailXrTableRowFieldCellFuelLevy.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.Rate", "{0:$##,###,##0.00}")})
        Me.DetailXrTableRowFieldCellFuelLevy.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellFuelLevy.Name = "DetailXrTableRowFieldCellFuelLevy"
        Me.DetailXrTableRowFieldCellFuelLevy.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellFuelLevy.Text = "DetailXrTableRowFieldCellFuelLevy"
        Me.DetailXrTableRowFieldCellFuelLevy.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellFuelLevy.Weight = 24.593075497566716R
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1FieldTable0.Dpi = 100.0!
        Me.GroupHeader1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Dpi = 100.0!
        Me.GroupHeader1FieldTable0Row.Name = "GroupHeader1FieldTable0Row"
        Me.GroupHeader1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable0Row.Weight = 1.0R
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.Dpi = 100.0!
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 19.0!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellInvoiceNumber, Me.GroupHeader1XrTableRowLabelCellInvoiceDate, Me.GroupHeader1XrTableRowLabelCellPaymentDueDate, Me.GroupHeader1XrTableRowLabelCellDespatchRef, Me.GroupHeader1XrTableRowLabelCellPalletNumber, Me.GroupHeader1XrTableRowLabelCellPacks, Me.GroupHeader1XrTableRowLabelCellRate, Me.GroupHeader1XrTableRowLabelCellFacilityDescription, Me.GroupHeader1XrTableRowLabelCellCustomerDescription, Me.GroupHeader1XrTableRowLabelCellFuelLevy, Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription, Me.GroupHeader1XrTableRowLabelCellContactDetails, Me.GroupHeader1XrTableRowLabelCellGstNumber})
        Me.GroupHeader1LabelTable0Row.Dpi = 100.0!
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellInvoiceNumber
        '
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.Name = "GroupHeader1XrTableRowLabelCellInvoiceNumber"
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.Text = "Invoice Number"
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellInvoiceNumber.Weight = 53.333340000000003R
        '
        'GroupHeader1XrTableRowLabelCellInvoiceDate
        '
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.Name = "GroupHeader1XrTableRowLabelCellInvoiceDate"
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.Text = "Invoice Date"
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellInvoiceDate.Weight = 26.666670000000003R
        '
        'GroupHeader1XrTableRowLabelCellPaymentDueDate
        '
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.Name = "GroupHeader1XrTableRowLabelCellPaymentDueDate"
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.Text = "Payment Due Date"
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellPaymentDueDate.Weight = 26.666670000000003R
        '
        'GroupHeader1XrTableRowLabelCellDespatchRef
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Name = "GroupHeader1XrTableRowLabelCellDespatchRef"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Text = "Despatch Ref"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Weight = 133.33330000000001R
        '
        'GroupHeader1XrTableRowLabelCellPalletNumber
        '
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.Name = "GroupHeader1XrTableRowLabelCellPalletNumber"
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.Text = "Pallet Number"
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellPalletNumber.Weight = 24.0R
        '
        'GroupHeader1XrTableRowLabelCellPacks
        '
        Me.GroupHeader1XrTableRowLabelCellPacks.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellPacks.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPacks.Name = "GroupHeader1XrTableRowLabelCellPacks"
        Me.GroupHeader1XrTableRowLabelCellPacks.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPacks.Text = "Packs"
        Me.GroupHeader1XrTableRowLabelCellPacks.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellPacks.Weight = 21.333330000000004R
        '
        'GroupHeader1XrTableRowLabelCellRate
        '
        Me.GroupHeader1XrTableRowLabelCellRate.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellRate.Name = "GroupHeader1XrTableRowLabelCellRate"
        Me.GroupHeader1XrTableRowLabelCellRate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellRate.Text = "Rate"
        Me.GroupHeader1XrTableRowLabelCellRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellRate.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellFacilityDescription
        '
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Name = "GroupHeader1XrTableRowLabelCellFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Text = "Facility Description"
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Weight = 133.33330000000001R
        '
        'GroupHeader1XrTableRowLabelCellCustomerDescription
        '
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Name = "GroupHeader1XrTableRowLabelCellCustomerDescription"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Text = "Customer Description"
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellCustomerDescription.Weight = 133.33330000000001R
        '
        'GroupHeader1XrTableRowLabelCellFuelLevy
        '
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.Name = "GroupHeader1XrTableRowLabelCellFuelLevy"
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.Text = "Fuel Levy"
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellFuelLevy.Weight = 32.0R
        '
        'GroupHeader1XrTableRowLabelCellTransportCompanyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.Name = "GroupHeader1XrTableRowLabelCellTransportCompanyDescription"
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.Text = "Transport Company Description"
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellTransportCompanyDescription.Weight = 133.33330000000001R
        '
        'GroupHeader1XrTableRowLabelCellContactDetails
        '
        Me.GroupHeader1XrTableRowLabelCellContactDetails.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellContactDetails.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellContactDetails.Name = "GroupHeader1XrTableRowLabelCellContactDetails"
        Me.GroupHeader1XrTableRowLabelCellContactDetails.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellContactDetails.Text = "Contact Details"
        Me.GroupHeader1XrTableRowLabelCellContactDetails.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellContactDetails.Weight = 26.666670000000003R
        '
        'GroupHeader1XrTableRowLabelCellGstNumber
        '
        Me.GroupHeader1XrTableRowLabelCellGstNumber.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellGstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellGstNumber.Name = "GroupHeader1XrTableRowLabelCellGstNumber"
        Me.GroupHeader1XrTableRowLabelCellGstNumber.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellGstNumber.Text = "Gst Number"
        Me.GroupHeader1XrTableRowLabelCellGstNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellGstNumber.Weight = 133.33330000000001R
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.Dpi = 100.0!
        Me.GroupFooter1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Dpi = 100.0!
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.Dpi = 100.0!
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchRef", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("FreightLegNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 0.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.RepeatEveryPage = True
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.LightGray
        Me.XrTable1.Dpi = 100.0!
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(1.817068!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(774.8168!, 18.0!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.XrTableCell11, Me.XrTableCell3, Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell6, Me.XrTableCell7, Me.XrTableCell8})
        Me.XrTableRow1.Dpi = 100.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 100.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Reference"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 41.666289505192693R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Dpi = 100.0!
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Leg No."
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell11.Weight = 25.290665992624884R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 100.0!
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Date"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 44.619962190645715R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Dpi = 100.0!
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Destination"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 65.183725800829356R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Dpi = 100.0!
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Pallet"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell5.Weight = 55.108987430659965R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Dpi = 100.0!
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "Quantity"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell6.Weight = 30.51788046968284R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Dpi = 100.0!
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "FAF %"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell7.Weight = 30.222363182800464R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 100.0!
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Rate"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell8.Weight = 24.593086347516696R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5})
        Me.ReportFooter.Dpi = 100.0!
        Me.ReportFooter.HeightF = 125.0!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'XrTable5
        '
        Me.XrTable5.Dpi = 100.0!
        Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(622.821!, 15.0!)
        Me.XrTable5.Name = "XrTable5"
        Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow13, Me.XrTableRow14, Me.XrTableRow15, Me.XrTableRow16, Me.XrTableRow17})
        Me.XrTable5.SizeF = New System.Drawing.SizeF(153.996!, 110.0!)
        '
        'XrTableRow13
        '
        Me.XrTableRow13.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell22, Me.lblSubTotal})
        Me.XrTableRow13.Dpi = 100.0!
        Me.XrTableRow13.Name = "XrTableRow13"
        Me.XrTableRow13.Weight = 0.88R
        '
        'XrTableCell22
        '
        Me.XrTableCell22.Dpi = 100.0!
        Me.XrTableCell22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell22.Name = "XrTableCell22"
        Me.XrTableCell22.StylePriority.UseFont = False
        Me.XrTableCell22.Text = "Sub Total"
        Me.XrTableCell22.Weight = 0.8500628662109375R
        '
        'lblSubTotal
        '
        Me.lblSubTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.Rate")})
        Me.lblSubTotal.Dpi = 100.0!
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:$0.00}"
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lblSubTotal.Summary = XrSummary1
        Me.lblSubTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblSubTotal.Weight = 0.6898968505859375R
        '
        'XrTableRow14
        '
        Me.XrTableRow14.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell21, Me.lblFaf})
        Me.XrTableRow14.Dpi = 100.0!
        Me.XrTableRow14.Name = "XrTableRow14"
        Me.XrTableRow14.Weight = 0.88000000000000012R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Dpi = 100.0!
        Me.XrTableCell21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.StylePriority.UseFont = False
        Me.XrTableCell21.Text = "FAF"
        Me.XrTableCell21.Weight = 0.8500628662109375R
        '
        'lblFaf
        '
        Me.lblFaf.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.FAFAmount")})
        Me.lblFaf.Dpi = 100.0!
        Me.lblFaf.Name = "lblFaf"
        Me.lblFaf.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:$0.00}"
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lblFaf.Summary = XrSummary2
        Me.lblFaf.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblFaf.Weight = 0.6898968505859375R
        '
        'XrTableRow15
        '
        Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.lblGst})
        Me.XrTableRow15.Dpi = 100.0!
        Me.XrTableRow15.Name = "XrTableRow15"
        Me.XrTableRow15.Weight = 0.88R
        '
        'XrTableCell25
        '
        Me.XrTableCell25.Dpi = 100.0!
        Me.XrTableCell25.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell25.Name = "XrTableCell25"
        Me.XrTableCell25.StylePriority.UseFont = False
        Me.XrTableCell25.Text = "GST"
        Me.XrTableCell25.Weight = 0.8500628662109375R
        '
        'lblGst
        '
        Me.lblGst.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.GstAmount")})
        Me.lblGst.Dpi = 100.0!
        Me.lblGst.Name = "lblGst"
        Me.lblGst.StylePriority.UseTextAlignment = False
        XrSummary3.FormatString = "{0:$0.00}"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lblGst.Summary = XrSummary3
        Me.lblGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblGst.Weight = 0.6898968505859375R
        '
        'XrTableRow16
        '
        Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell27, Me.XrTableCell28})
        Me.XrTableRow16.Dpi = 100.0!
        Me.XrTableRow16.Name = "XrTableRow16"
        Me.XrTableRow16.Weight = 0.87999999999999989R
        '
        'XrTableCell27
        '
        Me.XrTableCell27.Dpi = 100.0!
        Me.XrTableCell27.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell27.Name = "XrTableCell27"
        Me.XrTableCell27.StylePriority.UseFont = False
        Me.XrTableCell27.Weight = 0.8500628662109375R
        '
        'XrTableCell28
        '
        Me.XrTableCell28.Dpi = 100.0!
        Me.XrTableCell28.Name = "XrTableCell28"
        Me.XrTableCell28.StylePriority.UseTextAlignment = False
        Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell28.Weight = 0.6898968505859375R
        '
        'XrTableRow17
        '
        Me.XrTableRow17.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell29, Me.lblTotal})
        Me.XrTableRow17.Dpi = 100.0!
        Me.XrTableRow17.Name = "XrTableRow17"
        Me.XrTableRow17.Weight = 0.88R
        '
        'XrTableCell29
        '
        Me.XrTableCell29.Dpi = 100.0!
        Me.XrTableCell29.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell29.Name = "XrTableCell29"
        Me.XrTableCell29.StylePriority.UseFont = False
        Me.XrTableCell29.Text = "Total"
        Me.XrTableCell29.Weight = 0.8500628662109375R
        '
        'lblTotal
        '
        Me.lblTotal.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.InvoiceTotal")})
        Me.lblTotal.Dpi = 100.0!
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.StylePriority.UseTextAlignment = False
        XrSummary4.FormatString = "{0:$0.00}"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.lblTotal.Summary = XrSummary4
        Me.lblTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.lblTotal.Weight = 0.6898968505859375R
        '
        'FreightLegInvoiceReportDatasource1
        '
        Me.FreightLegInvoiceReportDatasource1.DataSetName = "FreightLegInvoiceReportDatasource"
        Me.FreightLegInvoiceReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_FreightLegInvoiceReportTableAdapter
        '
        Me.vw_FreightLegInvoiceReportTableAdapter.ClearBeforeFill = True
        '
        'XrTable7
        '
        Me.XrTable7.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTable7.Dpi = 100.0!
        Me.XrTable7.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable7.LocationFloat = New DevExpress.Utils.PointFloat(2.000071!, 87.13316!)
        Me.XrTable7.Name = "XrTable7"
        Me.XrTable7.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2, Me.XrTableRow10, Me.XrTableRow11, Me.XrTableRow12})
        Me.XrTable7.SizeF = New System.Drawing.SizeF(247.8332!, 85.96728!)
        Me.XrTable7.StylePriority.UseBorders = False
        Me.XrTable7.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrganisationName})
        Me.XrTableRow2.Dpi = 100.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Dpi = 100.0!
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrganisationName.StylePriority.UsePadding = False
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrganisationName.Weight = 1.56049740836356R
        '
        'XrTableRow10
        '
        Me.XrTableRow10.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress1})
        Me.XrTableRow10.Dpi = 100.0!
        Me.XrTableRow10.Name = "XrTableRow10"
        Me.XrTableRow10.Weight = 1.0R
        '
        'lblOrgAddress1
        '
        Me.lblOrgAddress1.Dpi = 100.0!
        Me.lblOrgAddress1.Name = "lblOrgAddress1"
        Me.lblOrgAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrgAddress1.StylePriority.UsePadding = False
        Me.lblOrgAddress1.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress1.Weight = 1.56049740836356R
        '
        'XrTableRow11
        '
        Me.XrTableRow11.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress2})
        Me.XrTableRow11.Dpi = 100.0!
        Me.XrTableRow11.Name = "XrTableRow11"
        Me.XrTableRow11.Weight = 1.0R
        '
        'lblOrgAddress2
        '
        Me.lblOrgAddress2.Dpi = 100.0!
        Me.lblOrgAddress2.Name = "lblOrgAddress2"
        Me.lblOrgAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrgAddress2.StylePriority.UsePadding = False
        Me.lblOrgAddress2.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress2.Weight = 1.56049740836356R
        '
        'XrTableRow12
        '
        Me.XrTableRow12.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress3})
        Me.XrTableRow12.Dpi = 100.0!
        Me.XrTableRow12.Name = "XrTableRow12"
        Me.XrTableRow12.Weight = 1.0R
        '
        'lblOrgAddress3
        '
        Me.lblOrgAddress3.Dpi = 100.0!
        Me.lblOrgAddress3.Name = "lblOrgAddress3"
        Me.lblOrgAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrgAddress3.StylePriority.UsePadding = False
        Me.lblOrgAddress3.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress3.Weight = 1.56049740836356R
        '
        'XrTable2
        '
        Me.XrTable2.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTable2.Dpi = 100.0!
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(536.9838!, 84.45831!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(239.8333!, 21.49182!)
        Me.XrTable2.StylePriority.UseBorders = False
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.lblOrganisationGstNumber})
        Me.XrTableRow3.Dpi = 100.0!
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Dpi = 100.0!
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.Text = "IRD Number:"
        Me.XrTableCell10.Weight = 1.0023930308637756R
        '
        'lblOrganisationGstNumber
        '
        Me.lblOrganisationGstNumber.Dpi = 100.0!
        Me.lblOrganisationGstNumber.Name = "lblOrganisationGstNumber"
        Me.lblOrganisationGstNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrganisationGstNumber.StylePriority.UsePadding = False
        Me.lblOrganisationGstNumber.StylePriority.UseTextAlignment = False
        Me.lblOrganisationGstNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrganisationGstNumber.Weight = 0.99760696913622858R
        '
        'XrTable3
        '
        Me.XrTable3.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTable3.Dpi = 100.0!
        Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(2.000071!, 205.5082!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4, Me.XrTableRow5})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(247.8332!, 82.98361!)
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9})
        Me.XrTableRow4.Dpi = 100.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.TransportCompanyDescription")})
        Me.XrTableCell9.Dpi = 100.0!
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell9.StylePriority.UsePadding = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell9.Weight = 1.56049740836356R
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell12})
        Me.XrTableRow5.Dpi = 100.0!
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 2.861172216338746R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.ContactDetails")})
        Me.XrTableCell12.Dpi = 100.0!
        Me.XrTableCell12.Multiline = True
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell12.StylePriority.UsePadding = False
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell12.Weight = 1.56049740836356R
        '
        'XrTable4
        '
        Me.XrTable4.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.XrTable4.Dpi = 100.0!
        Me.XrTable4.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(536.9836!, 205.5082!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow6, Me.XrTableRow7, Me.XrTableRow8, Me.XrTableRow9})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(240.0165!, 85.9673!)
        Me.XrTable4.StylePriority.UseBorders = False
        Me.XrTable4.StylePriority.UseFont = False
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell17, Me.XrTableCell13})
        Me.XrTableRow6.Dpi = 100.0!
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'XrTableCell17
        '
        Me.XrTableCell17.Dpi = 100.0!
        Me.XrTableCell17.Name = "XrTableCell17"
        Me.XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell17.StylePriority.UsePadding = False
        Me.XrTableCell17.StylePriority.UseTextAlignment = False
        Me.XrTableCell17.Text = "Invoice Date"
        Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell17.Weight = 1.5630386505751719R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.InvoiceDate", "{0:d/MM/yyyy}")})
        Me.XrTableCell13.Dpi = 100.0!
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell13.StylePriority.UsePadding = False
        Me.XrTableCell13.StylePriority.UseTextAlignment = False
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell13.Weight = 1.5841830116699813R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.XrTableCell14})
        Me.XrTableRow7.Dpi = 100.0!
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Weight = 1.0R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Dpi = 100.0!
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell18.StylePriority.UsePadding = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.Text = "BCTI No."
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell18.Weight = 1.5630386505751719R
        '
        'XrTableCell14
        '
        Me.XrTableCell14.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.InvoiceNumber")})
        Me.XrTableCell14.Dpi = 100.0!
        Me.XrTableCell14.Name = "XrTableCell14"
        Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell14.StylePriority.UsePadding = False
        Me.XrTableCell14.StylePriority.UseTextAlignment = False
        Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell14.Weight = 1.5841830116699813R
        '
        'XrTableRow8
        '
        Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.XrTableCell15})
        Me.XrTableRow8.Dpi = 100.0!
        Me.XrTableRow8.Name = "XrTableRow8"
        Me.XrTableRow8.Weight = 1.0R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Dpi = 100.0!
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell19.StylePriority.UsePadding = False
        Me.XrTableCell19.StylePriority.UseTextAlignment = False
        Me.XrTableCell19.Text = "Your GST No."
        Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell19.Weight = 1.5630386505751719R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.GstNumber")})
        Me.XrTableCell15.Dpi = 100.0!
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell15.Weight = 1.5841830116699813R
        '
        'XrTableRow9
        '
        Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell20, Me.XrTableCell16})
        Me.XrTableRow9.Dpi = 100.0!
        Me.XrTableRow9.Name = "XrTableRow9"
        Me.XrTableRow9.Weight = 1.0R
        '
        'XrTableCell20
        '
        Me.XrTableCell20.Dpi = 100.0!
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell20.StylePriority.UsePadding = False
        Me.XrTableCell20.StylePriority.UseTextAlignment = False
        Me.XrTableCell20.Text = "Payment Due"
        Me.XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell20.Weight = 1.5630386505751719R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_FreightLegInvoiceReport.PaymentDueDate", "{0:d/MM/yyyy}")})
        Me.XrTableCell16.Dpi = 100.0!
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.XrTableCell16.StylePriority.UsePadding = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell16.Weight = 1.5841830116699813R
        '
        'XrLine3
        '
        Me.XrLine3.Dpi = 100.0!
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(1.817068!, 291.4754!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(775.183!, 8.833313!)
        '
        'FAFAmount
        '
        Me.FAFAmount.DataMember = "vw_FreightLegInvoiceReport"
        Me.FAFAmount.Expression = "[Rate]  *  ([FuelLevy] / 100)"
        Me.FAFAmount.Name = "FAFAmount"
        '
        'lblOrgNameTitle
        '
        Me.lblOrgNameTitle.Dpi = 100.0!
        Me.lblOrgNameTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrgNameTitle.LocationFloat = New DevExpress.Utils.PointFloat(149.2917!, 43.0!)
        Me.lblOrgNameTitle.Name = "lblOrgNameTitle"
        Me.lblOrgNameTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgNameTitle.SizeF = New System.Drawing.SizeF(450.0!, 23.0!)
        Me.lblOrgNameTitle.StylePriority.UseFont = False
        Me.lblOrgNameTitle.StylePriority.UseTextAlignment = False
        Me.lblOrgNameTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'GstAmount
        '
        Me.GstAmount.DataMember = "vw_FreightLegInvoiceReport"
        Me.GstAmount.Expression = "([GSTRate] / 100) * ([FAFAmount] + [Rate])"
        Me.GstAmount.Name = "GstAmount"
        '
        'InvoiceTotal
        '
        Me.InvoiceTotal.DataMember = "vw_FreightLegInvoiceReport"
        Me.InvoiceTotal.Expression = "[FAFAmount] + [GstAmount] + [Rate]"
        Me.InvoiceTotal.Name = "InvoiceTotal"
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.GroupHeader2.Dpi = 100.0!
        Me.GroupHeader2.HeightF = 18.0!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        Me.GroupHeader2.RepeatEveryPage = True
        '
        'FreightLegInvoiceReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader1, Me.ReportFooter, Me.GroupHeader2})
        Me.CalculatedFields.AddRange(New DevExpress.XtraReports.UI.CalculatedField() {Me.FAFAmount, Me.GstAmount, Me.InvoiceTotal})
        Me.DataMember = "vw_FreightLegInvoiceReport"
        Me.DataSource = Me.FreightLegInvoiceReportDatasource1
        Me.Version = "16.2"
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FreightLegInvoiceReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
