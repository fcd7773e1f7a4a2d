<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PdlDeliveryDocket
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the DevExpress Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.LblItemNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        Me.lblOrgAddress3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrgAddress2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrgAddress1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblVendorNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblVendorNumberLabel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblDeliveryAddress = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDeliverTo = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblBookingNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDeliveryTimeslot = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDDNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPONumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDeliveryDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lblConditions = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTopSignature = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblReceivedDateRight = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblBottomSignature = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTruckRego = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDriverName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblReceivedDateLeft = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblReceivedBy = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTransportCOmpanyName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblIDNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DeliveryDocketPdlDataSource1 = New DorleZa.Reporting.DeliveryDocketPdlDataSource()
        Me.Vw_DeliveryDocketPdlTableAdapter = New DorleZa.Reporting.DeliveryDocketPdlDataSourceTableAdapters.vw_DeliveryDocketPdlTableAdapter()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.tblCratesHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblPalletsHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.tblCrates = New DevExpress.XtraReports.UI.XRTableCell()
        Me.tblPallets = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.tblCartons = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell24 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.srHandlingUnitSummary = New DevExpress.XtraReports.UI.XRSubreport()
        Me.srPalletSummary = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeliveryDocketPdlDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.Detail.HeightF = 25.0!
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTable2
        '
        Me.XrTable2.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 0.0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(649.9998!, 25.0!)
        Me.XrTable2.StylePriority.UseBorders = False
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.LblItemNumber, Me.XrTableCell11, Me.XrTableCell9, Me.XrTableCell12})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'LblItemNumber
        '
        Me.LblItemNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.ItemNumber")})
        Me.LblItemNumber.Name = "LblItemNumber"
        Me.LblItemNumber.StylePriority.UseTextAlignment = False
        Me.LblItemNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.LblItemNumber.Weight = 0.5R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.ProductDescription")})
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 0, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell11.Weight = 1.26442308098607R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.OM", "{0:n2}")})
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell9.Weight = 0.283653970075112R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.Packs")})
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.XrTableCell12.Weight = 0.360576651985047R
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 50.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'ReportHeader
        '
        Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblOrgAddress3, Me.lblOrgAddress2, Me.lblOrgAddress1, Me.lblOrganisationName, Me.lblVendorNumber, Me.lblVendorNumberLabel, Me.XrTable1, Me.lblDeliveryAddress, Me.lblDeliverTo, Me.XrLine1, Me.XrLabel10, Me.XrLabel9, Me.lblBookingNumber, Me.lblDeliveryTimeslot, Me.XrLabel5, Me.XrLabel3, Me.lblDDNumber, Me.XrLabel6, Me.lblPONumber, Me.XrLabel4, Me.lblDeliveryDate, Me.XrLabel2, Me.XrLabel1})
        Me.ReportHeader.HeightF = 288.0!
        Me.ReportHeader.Name = "ReportHeader"
        '
        'lblOrgAddress3
        '
        Me.lblOrgAddress3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOrgAddress3.LocationFloat = New DevExpress.Utils.PointFloat(24.99998!, 118.75!)
        Me.lblOrgAddress3.Name = "lblOrgAddress3"
        Me.lblOrgAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgAddress3.SizeF = New System.Drawing.SizeF(240.625!, 23.00002!)
        Me.lblOrgAddress3.StylePriority.UseFont = False
        '
        'lblOrgAddress2
        '
        Me.lblOrgAddress2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOrgAddress2.LocationFloat = New DevExpress.Utils.PointFloat(24.99998!, 95.74998!)
        Me.lblOrgAddress2.Name = "lblOrgAddress2"
        Me.lblOrgAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgAddress2.SizeF = New System.Drawing.SizeF(240.625!, 23.00002!)
        Me.lblOrgAddress2.StylePriority.UseFont = False
        '
        'lblOrgAddress1
        '
        Me.lblOrgAddress1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblOrgAddress1.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 72.75!)
        Me.lblOrgAddress1.Name = "lblOrgAddress1"
        Me.lblOrgAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgAddress1.SizeF = New System.Drawing.SizeF(240.625!, 23.00002!)
        Me.lblOrgAddress1.StylePriority.UseFont = False
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 9.25!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 49.74998!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(240.625!, 23.0!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        '
        'lblVendorNumber
        '
        Me.lblVendorNumber.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblVendorNumber.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblVendorNumber.LocationFloat = New DevExpress.Utils.PointFloat(120.8333!, 145.75!)
        Me.lblVendorNumber.Name = "lblVendorNumber"
        Me.lblVendorNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblVendorNumber.SizeF = New System.Drawing.SizeF(112.5!, 23.0!)
        Me.lblVendorNumber.StylePriority.UseBorders = False
        Me.lblVendorNumber.StylePriority.UseFont = False
        Me.lblVendorNumber.StylePriority.UseTextAlignment = False
        Me.lblVendorNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblVendorNumberLabel
        '
        Me.lblVendorNumberLabel.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblVendorNumberLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVendorNumberLabel.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 145.75!)
        Me.lblVendorNumberLabel.Name = "lblVendorNumberLabel"
        Me.lblVendorNumberLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblVendorNumberLabel.SizeF = New System.Drawing.SizeF(95.83334!, 23.0!)
        Me.lblVendorNumberLabel.StylePriority.UseBorders = False
        Me.lblVendorNumberLabel.StylePriority.UseFont = False
        Me.lblVendorNumberLabel.StylePriority.UsePadding = False
        Me.lblVendorNumberLabel.StylePriority.UseTextAlignment = False
        Me.lblVendorNumberLabel.Text = "Vendor Number:"
        Me.lblVendorNumberLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTable1
        '
        Me.XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.BorderWidth = 2.0!
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 263.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(650.0!, 25.0!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseBorderWidth = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell5, Me.XrTableCell3, Me.XrTableCell6})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Text = "Item No."
        Me.XrTableCell1.Weight = 0.5R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 0, 0, 0, 100.0!)
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Description"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell5.Weight = 1.2644230064979R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Text = "OM"
        Me.XrTableCell3.Weight = 0.283653881366436R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Text = "Qty"
        Me.XrTableCell6.Weight = 0.360577016977163R
        '
        'lblDeliveryAddress
        '
        Me.lblDeliveryAddress.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.FullAddress")})
        Me.lblDeliveryAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeliveryAddress.LocationFloat = New DevExpress.Utils.PointFloat(133.3333!, 227.7916!)
        Me.lblDeliveryAddress.Name = "lblDeliveryAddress"
        Me.lblDeliveryAddress.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDeliveryAddress.SizeF = New System.Drawing.SizeF(541.6667!, 23.0!)
        Me.lblDeliveryAddress.StylePriority.UseFont = False
        '
        'lblDeliverTo
        '
        Me.lblDeliverTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeliverTo.LocationFloat = New DevExpress.Utils.PointFloat(133.3333!, 195.7917!)
        Me.lblDeliverTo.Name = "lblDeliverTo"
        Me.lblDeliverTo.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDeliverTo.SizeF = New System.Drawing.SizeF(541.6666!, 23.0!)
        Me.lblDeliverTo.StylePriority.UseFont = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 221.0001!)
        Me.XrLine1.Name = "XrLine1"
        Me.XrLine1.SizeF = New System.Drawing.SizeF(650.0!, 3.791489!)
        '
        'XrLabel10
        '
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 227.7916!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(108.3333!, 23.0!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.Text = "Delivery Address:"
        '
        'XrLabel9
        '
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 195.7917!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(108.3333!, 23.0!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.Text = "Deliver To:"
        '
        'lblBookingNumber
        '
        Me.lblBookingNumber.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblBookingNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBookingNumber.LocationFloat = New DevExpress.Utils.PointFloat(473.3332!, 141.75!)
        Me.lblBookingNumber.Name = "lblBookingNumber"
        Me.lblBookingNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblBookingNumber.SizeF = New System.Drawing.SizeF(201.6667!, 23.0!)
        Me.lblBookingNumber.StylePriority.UseBorders = False
        Me.lblBookingNumber.StylePriority.UseFont = False
        Me.lblBookingNumber.StylePriority.UseTextAlignment = False
        Me.lblBookingNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblDeliveryTimeslot
        '
        Me.lblDeliveryTimeslot.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblDeliveryTimeslot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeliveryTimeslot.LocationFloat = New DevExpress.Utils.PointFloat(473.3332!, 118.75!)
        Me.lblDeliveryTimeslot.Name = "lblDeliveryTimeslot"
        Me.lblDeliveryTimeslot.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDeliveryTimeslot.SizeF = New System.Drawing.SizeF(201.6667!, 23.0!)
        Me.lblDeliveryTimeslot.StylePriority.UseBorders = False
        Me.lblDeliveryTimeslot.StylePriority.UseFont = False
        Me.lblDeliveryTimeslot.StylePriority.UseTextAlignment = False
        Me.lblDeliveryTimeslot.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(308.3334!, 141.75!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(164.9998!, 23.0!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Booking Number:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(308.3334!, 118.75!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(164.9998!, 23.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.StylePriority.UsePadding = False
        Me.XrLabel3.StylePriority.UseTextAlignment = False
        Me.XrLabel3.Text = "Delivery Timeslot:"
        Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblDDNumber
        '
        Me.lblDDNumber.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblDDNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.DespatchRef")})
        Me.lblDDNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDDNumber.LocationFloat = New DevExpress.Utils.PointFloat(473.3333!, 95.74998!)
        Me.lblDDNumber.Name = "lblDDNumber"
        Me.lblDDNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDDNumber.SizeF = New System.Drawing.SizeF(201.6667!, 23.0!)
        Me.lblDDNumber.StylePriority.UseBorders = False
        Me.lblDDNumber.StylePriority.UseFont = False
        Me.lblDDNumber.StylePriority.UseTextAlignment = False
        Me.lblDDNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel6
        '
        Me.XrLabel6.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(308.3333!, 95.74999!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(165.0!, 23.0!)
        Me.XrLabel6.StylePriority.UseBorders = False
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UsePadding = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Delivery Docket Number:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblPONumber
        '
        Me.lblPONumber.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lblPONumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.PONumber")})
        Me.lblPONumber.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPONumber.LocationFloat = New DevExpress.Utils.PointFloat(473.3333!, 72.75!)
        Me.lblPONumber.Name = "lblPONumber"
        Me.lblPONumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPONumber.SizeF = New System.Drawing.SizeF(201.6666!, 23.0!)
        Me.lblPONumber.StylePriority.UseBorders = False
        Me.lblPONumber.StylePriority.UseFont = False
        Me.lblPONumber.StylePriority.UseTextAlignment = False
        Me.lblPONumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel4
        '
        Me.XrLabel4.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(308.3333!, 72.75!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(164.9999!, 23.0!)
        Me.XrLabel4.StylePriority.UseBorders = False
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.StylePriority.UsePadding = False
        Me.XrLabel4.StylePriority.UseTextAlignment = False
        Me.XrLabel4.Text = "Purchase Order Number:"
        Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'lblDeliveryDate
        '
        Me.lblDeliveryDate.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblDeliveryDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.DespatchDate")})
        Me.lblDeliveryDate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDeliveryDate.LocationFloat = New DevExpress.Utils.PointFloat(473.3333!, 49.75001!)
        Me.lblDeliveryDate.Name = "lblDeliveryDate"
        Me.lblDeliveryDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDeliveryDate.SizeF = New System.Drawing.SizeF(201.6666!, 23.0!)
        Me.lblDeliveryDate.StylePriority.UseBorders = False
        Me.lblDeliveryDate.StylePriority.UseFont = False
        Me.lblDeliveryDate.StylePriority.UseTextAlignment = False
        Me.lblDeliveryDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel2
        '
        Me.XrLabel2.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(308.3333!, 49.75001!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(164.9999!, 23.0!)
        Me.XrLabel2.StylePriority.UseBorders = False
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UsePadding = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Delivery Date:"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(226.0417!, 0.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(198.9584!, 23.0!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Delivery Docket"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblConditions, Me.lblTopSignature, Me.lblReceivedDateRight, Me.lblBottomSignature, Me.lblTruckRego, Me.XrLabel22, Me.XrLabel23, Me.XrLabel21, Me.XrLabel19, Me.lblDriverName, Me.lblReceivedDateLeft, Me.lblReceivedBy, Me.lblTransportCOmpanyName, Me.lblIDNumber, Me.XrLabel13, Me.XrLabel12, Me.XrLabel11, Me.XrLabel8, Me.XrLabel7})
        Me.ReportFooter.HeightF = 167.9583!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lblConditions
        '
        Me.lblConditions.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblConditions.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 142.0417!)
        Me.lblConditions.Name = "lblConditions"
        Me.lblConditions.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblConditions.SizeF = New System.Drawing.SizeF(640.0!, 15.70837!)
        Me.lblConditions.StylePriority.UseFont = False
        '
        'lblTopSignature
        '
        Me.lblTopSignature.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblTopSignature.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTopSignature.LocationFloat = New DevExpress.Utils.PointFloat(480.2081!, 41.75002!)
        Me.lblTopSignature.Name = "lblTopSignature"
        Me.lblTopSignature.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblTopSignature.SizeF = New System.Drawing.SizeF(184.7917!, 23.0!)
        Me.lblTopSignature.StylePriority.UseBorders = False
        Me.lblTopSignature.StylePriority.UseFont = False
        Me.lblTopSignature.StylePriority.UsePadding = False
        Me.lblTopSignature.StylePriority.UseTextAlignment = False
        Me.lblTopSignature.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblReceivedDateRight
        '
        Me.lblReceivedDateRight.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblReceivedDateRight.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblReceivedDateRight.LocationFloat = New DevExpress.Utils.PointFloat(480.2081!, 110.75!)
        Me.lblReceivedDateRight.Name = "lblReceivedDateRight"
        Me.lblReceivedDateRight.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblReceivedDateRight.SizeF = New System.Drawing.SizeF(184.7917!, 23.0!)
        Me.lblReceivedDateRight.StylePriority.UseBorders = False
        Me.lblReceivedDateRight.StylePriority.UseFont = False
        Me.lblReceivedDateRight.StylePriority.UsePadding = False
        Me.lblReceivedDateRight.StylePriority.UseTextAlignment = False
        Me.lblReceivedDateRight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblBottomSignature
        '
        Me.lblBottomSignature.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblBottomSignature.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblBottomSignature.LocationFloat = New DevExpress.Utils.PointFloat(480.2081!, 64.75004!)
        Me.lblBottomSignature.Name = "lblBottomSignature"
        Me.lblBottomSignature.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblBottomSignature.SizeF = New System.Drawing.SizeF(184.7917!, 23.0!)
        Me.lblBottomSignature.StylePriority.UseBorders = False
        Me.lblBottomSignature.StylePriority.UseFont = False
        Me.lblBottomSignature.StylePriority.UsePadding = False
        Me.lblBottomSignature.StylePriority.UseTextAlignment = False
        Me.lblBottomSignature.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblTruckRego
        '
        Me.lblTruckRego.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblTruckRego.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.Truck")})
        Me.lblTruckRego.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTruckRego.LocationFloat = New DevExpress.Utils.PointFloat(480.2081!, 18.75!)
        Me.lblTruckRego.Name = "lblTruckRego"
        Me.lblTruckRego.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblTruckRego.SizeF = New System.Drawing.SizeF(184.7917!, 23.0!)
        Me.lblTruckRego.StylePriority.UseBorders = False
        Me.lblTruckRego.StylePriority.UseFont = False
        Me.lblTruckRego.StylePriority.UsePadding = False
        Me.lblTruckRego.StylePriority.UseTextAlignment = False
        Me.lblTruckRego.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel22
        '
        Me.XrLabel22.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(380.2083!, 41.75002!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrLabel22.StylePriority.UseBorders = False
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.StylePriority.UseTextAlignment = False
        Me.XrLabel22.Text = "Signature:"
        Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel23
        '
        Me.XrLabel23.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(380.2083!, 110.75!)
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrLabel23.StylePriority.UseBorders = False
        Me.XrLabel23.StylePriority.UseFont = False
        Me.XrLabel23.StylePriority.UseTextAlignment = False
        Me.XrLabel23.Text = "Received Time:"
        Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel21
        '
        Me.XrLabel21.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(380.2083!, 64.75004!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrLabel21.StylePriority.UseBorders = False
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.StylePriority.UseTextAlignment = False
        Me.XrLabel21.Text = "Signature:"
        Me.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel19
        '
        Me.XrLabel19.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(380.2083!, 18.75!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
        Me.XrLabel19.StylePriority.UseBorders = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.StylePriority.UseTextAlignment = False
        Me.XrLabel19.Text = "Truck Rego:"
        Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblDriverName
        '
        Me.lblDriverName.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblDriverName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.Driver")})
        Me.lblDriverName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDriverName.LocationFloat = New DevExpress.Utils.PointFloat(151.4582!, 41.75002!)
        Me.lblDriverName.Name = "lblDriverName"
        Me.lblDriverName.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblDriverName.SizeF = New System.Drawing.SizeF(212.0833!, 23.0!)
        Me.lblDriverName.StylePriority.UseBorders = False
        Me.lblDriverName.StylePriority.UseFont = False
        Me.lblDriverName.StylePriority.UsePadding = False
        Me.lblDriverName.StylePriority.UseTextAlignment = False
        Me.lblDriverName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblReceivedDateLeft
        '
        Me.lblReceivedDateLeft.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblReceivedDateLeft.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblReceivedDateLeft.LocationFloat = New DevExpress.Utils.PointFloat(151.4582!, 110.75!)
        Me.lblReceivedDateLeft.Name = "lblReceivedDateLeft"
        Me.lblReceivedDateLeft.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblReceivedDateLeft.SizeF = New System.Drawing.SizeF(212.0833!, 22.99998!)
        Me.lblReceivedDateLeft.StylePriority.UseBorders = False
        Me.lblReceivedDateLeft.StylePriority.UseFont = False
        Me.lblReceivedDateLeft.StylePriority.UsePadding = False
        Me.lblReceivedDateLeft.StylePriority.UseTextAlignment = False
        Me.lblReceivedDateLeft.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblReceivedBy
        '
        Me.lblReceivedBy.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblReceivedBy.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblReceivedBy.LocationFloat = New DevExpress.Utils.PointFloat(151.4582!, 64.75004!)
        Me.lblReceivedBy.Name = "lblReceivedBy"
        Me.lblReceivedBy.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblReceivedBy.SizeF = New System.Drawing.SizeF(212.0833!, 23.0!)
        Me.lblReceivedBy.StylePriority.UseBorders = False
        Me.lblReceivedBy.StylePriority.UseFont = False
        Me.lblReceivedBy.StylePriority.UsePadding = False
        Me.lblReceivedBy.StylePriority.UseTextAlignment = False
        Me.lblReceivedBy.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblTransportCOmpanyName
        '
        Me.lblTransportCOmpanyName.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblTransportCOmpanyName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.TransportCompanyDescription")})
        Me.lblTransportCOmpanyName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTransportCOmpanyName.LocationFloat = New DevExpress.Utils.PointFloat(185.8332!, 18.75!)
        Me.lblTransportCOmpanyName.Name = "lblTransportCOmpanyName"
        Me.lblTransportCOmpanyName.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblTransportCOmpanyName.SizeF = New System.Drawing.SizeF(177.7083!, 23.0!)
        Me.lblTransportCOmpanyName.StylePriority.UseBorders = False
        Me.lblTransportCOmpanyName.StylePriority.UseFont = False
        Me.lblTransportCOmpanyName.StylePriority.UsePadding = False
        Me.lblTransportCOmpanyName.StylePriority.UseTextAlignment = False
        Me.lblTransportCOmpanyName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'lblIDNumber
        '
        Me.lblIDNumber.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.lblIDNumber.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblIDNumber.LocationFloat = New DevExpress.Utils.PointFloat(151.4582!, 87.74999!)
        Me.lblIDNumber.Name = "lblIDNumber"
        Me.lblIDNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        Me.lblIDNumber.SizeF = New System.Drawing.SizeF(212.0833!, 23.0!)
        Me.lblIDNumber.StylePriority.UseBorders = False
        Me.lblIDNumber.StylePriority.UseFont = False
        Me.lblIDNumber.StylePriority.UsePadding = False
        Me.lblIDNumber.StylePriority.UseTextAlignment = False
        Me.lblIDNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel13
        '
        Me.XrLabel13.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 110.7501!)
        Me.XrLabel13.Name = "XrLabel13"
        Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel13.SizeF = New System.Drawing.SizeF(126.4583!, 22.99998!)
        Me.XrLabel13.StylePriority.UseBorders = False
        Me.XrLabel13.StylePriority.UseFont = False
        Me.XrLabel13.StylePriority.UseTextAlignment = False
        Me.XrLabel13.Text = "Received Date:"
        Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel12
        '
        Me.XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 41.75002!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(126.4583!, 23.0!)
        Me.XrLabel12.StylePriority.UseBorders = False
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.StylePriority.UseTextAlignment = False
        Me.XrLabel12.Text = "Driver Name:"
        Me.XrLabel12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel11
        '
        Me.XrLabel11.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 64.75004!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(126.4583!, 23.0!)
        Me.XrLabel11.StylePriority.UseBorders = False
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.StylePriority.UseTextAlignment = False
        Me.XrLabel11.Text = "Received By:"
        Me.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel8
        '
        Me.XrLabel8.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 87.75011!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(126.4583!, 23.0!)
        Me.XrLabel8.StylePriority.UseBorders = False
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.StylePriority.UseTextAlignment = False
        Me.XrLabel8.Text = "ID Number:"
        Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'XrLabel7
        '
        Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 18.75!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(160.8333!, 23.0!)
        Me.XrLabel7.StylePriority.UseBorders = False
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Transport Company Name:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
        '
        'DeliveryDocketPdlDataSource1
        '
        Me.DeliveryDocketPdlDataSource1.DataSetName = "DeliveryDocketPdlDataSource"
        Me.DeliveryDocketPdlDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_DeliveryDocketPdlTableAdapter
        '
        Me.Vw_DeliveryDocketPdlTableAdapter.ClearBeforeFill = True
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3, Me.XrTable4})
        Me.GroupFooter1.HeightF = 126.0417!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrTable3
        '
        Me.XrTable3.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(25.00025!, 10.00001!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3, Me.XrTableRow4})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(649.9998!, 50.0!)
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.tblCratesHeader, Me.tblPalletsHeader, Me.XrTableCell15})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'tblCratesHeader
        '
        Me.tblCratesHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tblCratesHeader.Name = "tblCratesHeader"
        Me.tblCratesHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.tblCratesHeader.StylePriority.UseFont = False
        Me.tblCratesHeader.StylePriority.UsePadding = False
        Me.tblCratesHeader.StylePriority.UseTextAlignment = False
        Me.tblCratesHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.tblCratesHeader.Weight = 1.0R
        '
        'tblPalletsHeader
        '
        Me.tblPalletsHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tblPalletsHeader.Name = "tblPalletsHeader"
        Me.tblPalletsHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.tblPalletsHeader.StylePriority.UseFont = False
        Me.tblPalletsHeader.StylePriority.UsePadding = False
        Me.tblPalletsHeader.StylePriority.UseTextAlignment = False
        Me.tblPalletsHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.tblPalletsHeader.Weight = 1.0R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.StylePriority.UsePadding = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell15.Weight = 1.0R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.tblCrates, Me.tblPallets, Me.XrTableCell18})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'tblCrates
        '
        Me.tblCrates.Name = "tblCrates"
        Me.tblCrates.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.tblCrates.StylePriority.UsePadding = False
        Me.tblCrates.StylePriority.UseTextAlignment = False
        Me.tblCrates.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.tblCrates.Weight = 1.0R
        '
        'tblPallets
        '
        Me.tblPallets.Name = "tblPallets"
        Me.tblPallets.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.tblPallets.StylePriority.UsePadding = False
        Me.tblPallets.StylePriority.UseTextAlignment = False
        Me.tblPallets.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.tblPallets.Weight = 1.0R
        '
        'XrTableCell18
        '
        Me.XrTableCell18.Name = "XrTableCell18"
        Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell18.StylePriority.UsePadding = False
        Me.XrTableCell18.StylePriority.UseTextAlignment = False
        Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell18.Weight = 1.0R
        '
        'XrTable4
        '
        Me.XrTable4.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(25.00025!, 76.0417!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow5, Me.XrTableRow6})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(650.0!, 50.0!)
        Me.XrTable4.StylePriority.UseBorders = False
        Me.XrTable4.StylePriority.UseFont = False
        Me.XrTable4.StylePriority.UseTextAlignment = False
        Me.XrTable4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'XrTableRow5
        '
        Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.XrTableCell20, Me.XrTableCell21})
        Me.XrTableRow5.Name = "XrTableRow5"
        Me.XrTableRow5.Weight = 1.0R
        '
        'XrTableCell19
        '
        Me.XrTableCell19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell19.Name = "XrTableCell19"
        Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.XrTableCell19.StylePriority.UseFont = False
        Me.XrTableCell19.StylePriority.UsePadding = False
        Me.XrTableCell19.Text = "Cartons/Bags"
        Me.XrTableCell19.Weight = 1.0R
        '
        'XrTableCell20
        '
        Me.XrTableCell20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell20.Name = "XrTableCell20"
        Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.XrTableCell20.StylePriority.UseFont = False
        Me.XrTableCell20.StylePriority.UsePadding = False
        Me.XrTableCell20.Text = "Other Pallets"
        Me.XrTableCell20.Weight = 1.0R
        '
        'XrTableCell21
        '
        Me.XrTableCell21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell21.Name = "XrTableCell21"
        Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
        Me.XrTableCell21.StylePriority.UseFont = False
        Me.XrTableCell21.StylePriority.UsePadding = False
        Me.XrTableCell21.Text = "Other Crates"
        Me.XrTableCell21.Weight = 1.0R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.tblCartons, Me.XrTableCell23, Me.XrTableCell24})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'tblCartons
        '
        Me.tblCartons.Name = "tblCartons"
        Me.tblCartons.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.tblCartons.StylePriority.UsePadding = False
        Me.tblCartons.StylePriority.UseTextAlignment = False
        Me.tblCartons.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.tblCartons.Weight = 1.0R
        '
        'XrTableCell23
        '
        Me.XrTableCell23.Name = "XrTableCell23"
        Me.XrTableCell23.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell23.StylePriority.UsePadding = False
        Me.XrTableCell23.StylePriority.UseTextAlignment = False
        Me.XrTableCell23.Text = "0"
        Me.XrTableCell23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell23.Weight = 1.0R
        '
        'XrTableCell24
        '
        Me.XrTableCell24.Name = "XrTableCell24"
        Me.XrTableCell24.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell24.StylePriority.UsePadding = False
        Me.XrTableCell24.StylePriority.UseTextAlignment = False
        Me.XrTableCell24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell24.Weight = 1.0R
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.srHandlingUnitSummary, Me.srPalletSummary})
        Me.GroupFooter2.HeightF = 113.5417!
        Me.GroupFooter2.Level = 1
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'srHandlingUnitSummary
        '
        Me.srHandlingUnitSummary.LocationFloat = New DevExpress.Utils.PointFloat(25.0!, 16.75002!)
        Me.srHandlingUnitSummary.Name = "srHandlingUnitSummary"
        Me.srHandlingUnitSummary.SizeF = New System.Drawing.SizeF(186.0!, 96.79167!)
        '
        'srPalletSummary
        '
        Me.srPalletSummary.LocationFloat = New DevExpress.Utils.PointFloat(226.0417!, 16.75002!)
        Me.srPalletSummary.Name = "srPalletSummary"
        Me.srPalletSummary.SizeF = New System.Drawing.SizeF(186.0!, 96.79166!)
        '
        'PdlDeliveryDocket
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.ReportFooter, Me.GroupFooter1, Me.GroupFooter2})
        Me.Margins = New System.Drawing.Printing.Margins(67, 64, 50, 100)
        Me.Version = "19.1"
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DeliveryDocketPdlDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDDNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPONumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDeliveryDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDeliveryAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDeliverTo As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblBookingNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDeliveryTimeslot As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents LblItemNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblVendorNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblVendorNumberLabel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents lblConditions As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTopSignature As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblReceivedDateRight As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblBottomSignature As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTruckRego As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDriverName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblReceivedDateLeft As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblReceivedBy As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTransportCOmpanyName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblIDNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents DeliveryDocketPdlDataSource1 As DorleZa.Reporting.DeliveryDocketPdlDataSource
    Friend WithEvents Vw_DeliveryDocketPdlTableAdapter As DorleZa.Reporting.DeliveryDocketPdlDataSourceTableAdapters.vw_DeliveryDocketPdlTableAdapter
    Friend WithEvents lblOrgAddress3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblCratesHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblPalletsHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblCrates As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tblPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblCartons As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
End Class
