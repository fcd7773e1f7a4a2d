<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DespatchContainerReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport Designer
    'It can be modified using the XtraReport Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell22 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
        txtDepatureDate = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
        DespatchContainerReportDatasource1 = New DorleZa.Reporting.DespatchContainerReportDataSource()
        vw_DespatchContainerReportTableAdapter = New DorleZa.Reporting.DespatchContainerReportDataSourceTableAdapters.vw_DespatchContainerReportTableAdapter()
        CType(XrTable2, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable1, ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).BeginInit()
        CType(DespatchContainerReportDatasource1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' Detail
        ' 
        Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable3})
        Detail.HeightF = 20.83333F
        Detail.KeepTogether = True
        Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchRef", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        ' 
        ' PageHeader
        ' 
        PageHeader.HeightF = 128.2083F
        PageHeader.StylePriority.UseFont = False
        ' 
        ' txtReportTitle
        ' 
        txtReportTitle.StylePriority.UseFont = False
        txtReportTitle.StylePriority.UseTextAlignment = False
        ' 
        ' XrLine2
        ' 
        XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(8.000056F, 7.916705F)
        XrLine2.SizeF = New SizeF(775F, 2.083333F)
        XrLine2.Visible = False
        ' 
        ' XrPageInfo1
        ' 
        XrPageInfo1.StylePriority.UseFont = False
        XrPageInfo1.StylePriority.UseTextAlignment = False
        ' 
        ' txtDateandPrinted
        ' 
        txtDateandPrinted.StylePriority.UseFont = False
        ' 
        ' txtVersion
        ' 
        txtVersion.StylePriority.UseFont = False
        txtVersion.StylePriority.UseTextAlignment = False
        ' 
        ' txtReportCriteria
        ' 
        txtReportCriteria.StylePriority.UseFont = False
        ' 
        ' GroupHeader1
        ' 
        GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrTable2, XrTable1})
        GroupHeader1.Dpi = 100F
        GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("OrderNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        GroupHeader1.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WithFirstDetail
        GroupHeader1.HeightF = 187.5F
        GroupHeader1.Name = "GroupHeader1"
        ' 
        ' XrTable2
        ' 
        XrTable2.BackColor = Color.Gainsboro
        XrTable2.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        XrTable2.Dpi = 100F
        XrTable2.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(20.62505F, 166.6667F)
        XrTable2.Name = "XrTable2"
        XrTable2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow6})
        XrTable2.SizeF = New SizeF(741.6667F, 20.83333F)
        XrTable2.StylePriority.UseBackColor = False
        XrTable2.StylePriority.UseBorders = False
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UsePadding = False
        XrTable2.StylePriority.UseTextAlignment = False
        XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        ' 
        ' XrTableRow6
        ' 
        XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell21, XrTableCell22, XrTableCell23})
        XrTableRow6.Dpi = 100F
        XrTableRow6.Name = "XrTableRow6"
        XrTableRow6.Weight = 1D
        ' 
        ' XrTableCell21
        ' 
        XrTableCell21.Dpi = 100F
        XrTableCell21.Name = "XrTableCell21"
        XrTableCell21.Text = "Container Number"
        XrTableCell21.Weight = 1D
        ' 
        ' XrTableCell22
        ' 
        XrTableCell22.Dpi = 100F
        XrTableCell22.Name = "XrTableCell22"
        XrTableCell22.Text = "Seal Number"
        XrTableCell22.Weight = 1D
        ' 
        ' XrTableCell23
        ' 
        XrTableCell23.Dpi = 100F
        XrTableCell23.Name = "XrTableCell23"
        XrTableCell23.Text = "Docket Number"
        XrTableCell23.Weight = 1D
        ' 
        ' XrTable1
        ' 
        XrTable1.Dpi = 100F
        XrTable1.Font = New Font("Tahoma", 9.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(20.62505F, 10.00001F)
        XrTable1.Name = "XrTable1"
        XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow1, XrTableRow2, XrTableRow3, XrTableRow4, XrTableRow5})
        XrTable1.SizeF = New SizeF(741.6667F, 125F)
        XrTable1.StylePriority.UseFont = False
        ' 
        ' XrTableRow1
        ' 
        XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell1, XrTableCell4, XrTableCell2, XrTableCell3})
        XrTableRow1.Dpi = 100F
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1D
        ' 
        ' XrTableCell1
        ' 
        XrTableCell1.Dpi = 100F
        XrTableCell1.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell1.Name = "XrTableCell1"
        XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell1.StylePriority.UseFont = False
        XrTableCell1.StylePriority.UsePadding = False
        XrTableCell1.Text = "Order Number"
        XrTableCell1.Weight = 0.74831458621415843D
        ' 
        ' XrTableCell4
        ' 
        XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.OrderNumber")})
        XrTableCell4.Dpi = 100F
        XrTableCell4.Name = "XrTableCell4"
        XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell4.StylePriority.UsePadding = False
        XrTableCell4.Weight = 0.75168541378584157D
        ' 
        ' XrTableCell2
        ' 
        XrTableCell2.Dpi = 100F
        XrTableCell2.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell2.Name = "XrTableCell2"
        XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell2.StylePriority.UseFont = False
        XrTableCell2.StylePriority.UsePadding = False
        XrTableCell2.Text = "Destination"
        XrTableCell2.Weight = 0.74831458621415832D
        ' 
        ' XrTableCell3
        ' 
        XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.MarketDescription")})
        XrTableCell3.Dpi = 100F
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell3.StylePriority.UsePadding = False
        XrTableCell3.Weight = 0.75168541378584174D
        ' 
        ' XrTableRow2
        ' 
        XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell5, XrTableCell6, XrTableCell7, XrTableCell8})
        XrTableRow2.Dpi = 100F
        XrTableRow2.Name = "XrTableRow2"
        XrTableRow2.Weight = 1D
        ' 
        ' XrTableCell5
        ' 
        XrTableCell5.Dpi = 100F
        XrTableCell5.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell5.Name = "XrTableCell5"
        XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell5.StylePriority.UseFont = False
        XrTableCell5.StylePriority.UsePadding = False
        XrTableCell5.Text = "Customer"
        XrTableCell5.Weight = 0.74831458621415843D
        ' 
        ' XrTableCell6
        ' 
        XrTableCell6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.CustomerCode")})
        XrTableCell6.Dpi = 100F
        XrTableCell6.Name = "XrTableCell6"
        XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell6.StylePriority.UsePadding = False
        XrTableCell6.Weight = 0.75168541378584157D
        ' 
        ' XrTableCell7
        ' 
        XrTableCell7.Dpi = 100F
        XrTableCell7.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell7.Name = "XrTableCell7"
        XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell7.StylePriority.UseFont = False
        XrTableCell7.StylePriority.UsePadding = False
        XrTableCell7.Text = "Vessel/Voyage"
        XrTableCell7.Weight = 0.74831458621415832D
        ' 
        ' XrTableCell8
        ' 
        XrTableCell8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.VesselVoyage")})
        XrTableCell8.Dpi = 100F
        XrTableCell8.Name = "XrTableCell8"
        XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell8.StylePriority.UsePadding = False
        XrTableCell8.Weight = 0.75168541378584174D
        ' 
        ' XrTableRow3
        ' 
        XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell9, XrTableCell10, XrTableCell11, XrTableCell12})
        XrTableRow3.Dpi = 100F
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1D
        ' 
        ' XrTableCell9
        ' 
        XrTableCell9.Dpi = 100F
        XrTableCell9.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell9.Name = "XrTableCell9"
        XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell9.StylePriority.UseFont = False
        XrTableCell9.StylePriority.UsePadding = False
        XrTableCell9.Text = "Importer"
        XrTableCell9.Weight = 0.74831458621415843D
        ' 
        ' XrTableCell10
        ' 
        XrTableCell10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.MarketerCode")})
        XrTableCell10.Dpi = 100F
        XrTableCell10.Name = "XrTableCell10"
        XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell10.StylePriority.UsePadding = False
        XrTableCell10.Weight = 0.75168541378584157D
        ' 
        ' XrTableCell11
        ' 
        XrTableCell11.Dpi = 100F
        XrTableCell11.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell11.Name = "XrTableCell11"
        XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell11.StylePriority.UseFont = False
        XrTableCell11.StylePriority.UsePadding = False
        XrTableCell11.Text = "Load Port"
        XrTableCell11.Weight = 0.74831458621415832D
        ' 
        ' XrTableCell12
        ' 
        XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.LoadPort")})
        XrTableCell12.Dpi = 100F
        XrTableCell12.Name = "XrTableCell12"
        XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell12.StylePriority.UsePadding = False
        XrTableCell12.Weight = 0.75168541378584174D
        ' 
        ' XrTableRow4
        ' 
        XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell13, XrTableCell14, XrTableCell15, XrTableCell16})
        XrTableRow4.Dpi = 100F
        XrTableRow4.Name = "XrTableRow4"
        XrTableRow4.Weight = 1D
        ' 
        ' XrTableCell13
        ' 
        XrTableCell13.Dpi = 100F
        XrTableCell13.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell13.Name = "XrTableCell13"
        XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell13.StylePriority.UseFont = False
        XrTableCell13.StylePriority.UsePadding = False
        XrTableCell13.Text = "Despatch Date"
        XrTableCell13.Weight = 0.74831458621415843D
        ' 
        ' XrTableCell14
        ' 
        XrTableCell14.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.DespatchDate", "{0:d/MM/yyyy}")})
        XrTableCell14.Dpi = 100F
        XrTableCell14.Name = "XrTableCell14"
        XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell14.StylePriority.UsePadding = False
        XrTableCell14.Weight = 0.75168541378584157D
        ' 
        ' XrTableCell15
        ' 
        XrTableCell15.Dpi = 100F
        XrTableCell15.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell15.Name = "XrTableCell15"
        XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell15.StylePriority.UseFont = False
        XrTableCell15.StylePriority.UsePadding = False
        XrTableCell15.Text = "Discharge Port"
        XrTableCell15.Weight = 0.74831458621415832D
        ' 
        ' XrTableCell16
        ' 
        XrTableCell16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.DischargePort")})
        XrTableCell16.Dpi = 100F
        XrTableCell16.Name = "XrTableCell16"
        XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell16.StylePriority.UsePadding = False
        XrTableCell16.Weight = 0.75168541378584174D
        ' 
        ' XrTableRow5
        ' 
        XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell17, txtDepatureDate, XrTableCell19, XrTableCell20})
        XrTableRow5.Dpi = 100F
        XrTableRow5.Name = "XrTableRow5"
        XrTableRow5.Weight = 1D
        ' 
        ' XrTableCell17
        ' 
        XrTableCell17.Dpi = 100F
        XrTableCell17.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell17.Name = "XrTableCell17"
        XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell17.StylePriority.UseFont = False
        XrTableCell17.StylePriority.UsePadding = False
        XrTableCell17.Text = "Estimated Departure Date"
        XrTableCell17.Weight = 0.74831458621415843D
        ' 
        ' txtDepatureDate
        ' 
        txtDepatureDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.EstDepartureDate", "{0:d/MM/yyyy}")})
        txtDepatureDate.Dpi = 100F
        txtDepatureDate.Name = "txtDepatureDate"
        txtDepatureDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        txtDepatureDate.StylePriority.UsePadding = False
        txtDepatureDate.Weight = 0.75168541378584157D
        ' 
        ' XrTableCell19
        ' 
        XrTableCell19.Dpi = 100F
        XrTableCell19.Font = New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell19.Name = "XrTableCell19"
        XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell19.StylePriority.UseFont = False
        XrTableCell19.StylePriority.UsePadding = False
        XrTableCell19.Text = "Booking Reference"
        XrTableCell19.Weight = 0.74831458621415832D
        ' 
        ' XrTableCell20
        ' 
        XrTableCell20.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.BookingRefNo")})
        XrTableCell20.Dpi = 100F
        XrTableCell20.Name = "XrTableCell20"
        XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTableCell20.StylePriority.UsePadding = False
        XrTableCell20.Weight = 0.75168541378584174D
        ' 
        ' GroupFooter1
        ' 
        GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {XrLine3})
        GroupFooter1.Dpi = 100F
        GroupFooter1.GroupUnion = DevExpress.XtraReports.UI.GroupFooterUnion.WithLastDetail
        GroupFooter1.HeightF = 43.75F
        GroupFooter1.Name = "GroupFooter1"
        ' 
        ' XrLine3
        ' 
        XrLine3.Dpi = 100F
        XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(20.62505F, 0F)
        XrLine3.Name = "XrLine3"
        XrLine3.SizeF = New SizeF(741.6667F, 42.79168F)
        ' 
        ' XrTable3
        ' 
        XrTable3.Dpi = 100F
        XrTable3.Font = New Font("Tahoma", 9.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(20.62505F, 0F)
        XrTable3.Name = "XrTable3"
        XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100F)
        XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {XrTableRow7})
        XrTable3.SizeF = New SizeF(741.6667F, 20.83333F)
        XrTable3.StylePriority.UseFont = False
        XrTable3.StylePriority.UsePadding = False
        XrTable3.StylePriority.UseTextAlignment = False
        XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        ' 
        ' XrTableRow7
        ' 
        XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {XrTableCell24, XrTableCell25, XrTableCell26})
        XrTableRow7.Dpi = 100F
        XrTableRow7.Name = "XrTableRow7"
        XrTableRow7.Weight = 1D
        ' 
        ' XrTableCell24
        ' 
        XrTableCell24.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.ContainerNumber")})
        XrTableCell24.Dpi = 100F
        XrTableCell24.Name = "XrTableCell24"
        XrTableCell24.Weight = 1D
        ' 
        ' XrTableCell25
        ' 
        XrTableCell25.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.SealNumber")})
        XrTableCell25.Dpi = 100F
        XrTableCell25.Name = "XrTableCell25"
        XrTableCell25.Weight = 1D
        ' 
        ' XrTableCell26
        ' 
        XrTableCell26.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchContainerReport.DespatchRef")})
        XrTableCell26.Dpi = 100F
        XrTableCell26.Name = "XrTableCell26"
        XrTableCell26.Weight = 1D
        ' 
        ' DespatchContainerReportDatasource1
        ' 
        DespatchContainerReportDatasource1.DataSetName = "DespatchContainerReportDatasource"
        DespatchContainerReportDatasource1.SchemaSerializationMode = Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' vw_DespatchContainerReportTableAdapter
        ' 
        vw_DespatchContainerReportTableAdapter.ClearBeforeFill = True
        ' 
        ' DespatchContainerReport
        ' 
        Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Detail, PageHeader, PageFooter, TopMarginBand1, BottomMarginBand1, GroupHeader1, GroupFooter1})
        DataMember = "vw_DespatchContainerReport"
        DataSource = DespatchContainerReportDatasource1
        Version = "16.2"
        Me.Controls.SetChildIndex(GroupFooter1, 0)
        Me.Controls.SetChildIndex(GroupHeader1, 0)
        Me.Controls.SetChildIndex(BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(TopMarginBand1, 0)
        Me.Controls.SetChildIndex(PageFooter, 0)
        Me.Controls.SetChildIndex(PageHeader, 0)
        Me.Controls.SetChildIndex(Detail, 0)
        CType(XrTable2, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable1, ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable3, ComponentModel.ISupportInitialize).EndInit()
        CType(DespatchContainerReportDatasource1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me, ComponentModel.ISupportInitialize).EndInit()
    End Sub

    Friend WithEvents DespatchContainerReportDatasource1 As DespatchContainerReportDataSource
    Friend WithEvents vw_DespatchContainerReportTableAdapter As DespatchContainerReportDataSourceTableAdapters.vw_DespatchContainerReportTableAdapter
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtDepatureDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
End Class
