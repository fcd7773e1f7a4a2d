Partial Class InTransitReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InTransitReport))
        Me.InTransitReportDatasource1 = New DorleZa.Reporting.InTransitReportDataSource()
        Me.vw_InTransitReportTableAdapter = New DorleZa.Reporting.InTransitReportDataSourceTableAdapters.vw_InTransitReportTableAdapter()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPoNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellVersionNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellDespatchStatusDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellConsignmentNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellTruck = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellDriver = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCareOf = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellStreetNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellStreetRoad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSuburb = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCityTown = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCountry = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPostalCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPobox = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPacks = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellFruitPerPack = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellEstimatedArrivalDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPrice = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPackDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPalletSpaces = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellLabelProductText = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCurrencyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellExchangeRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPriceDefaultCurrency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellCustomOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.Group1XrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1XrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPoNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellVersionNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellConsignmentNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellTruck = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellDriver = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCareOf = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellStreetNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellStreetRoad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSuburb = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCityTown = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCountry = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPostalCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPobox = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPacks = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellFruitPerPack = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPrice = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPackDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPalletSpaces = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellLabelProductText = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCurrencyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellExchangeRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellCustomOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.Group1FooterXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1FooterXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1FooterXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1FooterXrTableRowCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPoNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellVersionNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCustomerDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCustomerCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellDespatchStatusDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellConsignmentNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellTruck = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellDriver = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCareOf = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellStreetNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellStreetRoad = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellSuburb = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCityTown = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCountry = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPostalCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPobox = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPacks = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellFruitPerPack = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProduceDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPrice = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPackDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductGroupCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductGroupDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPalletSpaces = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellVarietyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellGradeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellHandlingUnitCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellHandlingUnitDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellLabelProductText = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCurrencyCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellExchangeRate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellCustomOrderNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.InTransitReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Height = 59
        Me.PageHeader.StylePriority.UseFont = False
        '
        'InTransitReportDatasource1
        '
        Me.InTransitReportDatasource1.DataSetName = "InTransitReportDatasource"
        Me.InTransitReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_InTransitReportTableAdapter
        '
        Me.vw_InTransitReportTableAdapter.ClearBeforeFill = True
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
        Me.Detail.Height = 18
        '
        'DetailXrTable
        '
        Me.DetailXrTable.Location = New System.Drawing.Point(8, 0)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.Size = New System.Drawing.Size(575, 17)
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellDespatchRef, Me.DetailXrTableRowCellOrderNumber, Me.DetailXrTableRowCellPoNumber, Me.DetailXrTableRowCellVersionNo, Me.DetailXrTableRowCellCustomerDescription, Me.DetailXrTableRowCellCustomerCode, Me.DetailXrTableRowCellDespatchStatusDescription, Me.DetailXrTableRowCellConsignmentNo, Me.DetailXrTableRowCellTruck, Me.DetailXrTableRowCellDriver, Me.DetailXrTableRowCellCareOf, Me.DetailXrTableRowCellStreetNumber, Me.DetailXrTableRowCellStreetRoad, Me.DetailXrTableRowCellSuburb, Me.DetailXrTableRowCellCityTown, Me.DetailXrTableRowCellCountry, Me.DetailXrTableRowCellPostalCode, Me.DetailXrTableRowCellPobox, Me.DetailXrTableRowCellPacks, Me.DetailXrTableRowCellProductCode, Me.DetailXrTableRowCellProductDescription, Me.DetailXrTableRowCellFruitPerPack, Me.DetailXrTableRowCellWeight, Me.DetailXrTableRowCellProduceCode, Me.DetailXrTableRowCellProduceDescription, Me.DetailXrTableRowCellSize, Me.DetailXrTableRowCellEstimatedArrivalDate, Me.DetailXrTableRowCellPrice, Me.DetailXrTableRowCellTransportCost, Me.DetailXrTableRowCellPackDate, Me.DetailXrTableRowCellProductGroupCode, Me.DetailXrTableRowCellProductGroupDescription, Me.DetailXrTableRowCellPalletSpaces, Me.DetailXrTableRowCellVarietyCode, Me.DetailXrTableRowCellVarietyDescription, Me.DetailXrTableRowCellGradeCode, Me.DetailXrTableRowCellGradeDescription, Me.DetailXrTableRowCellProductSizeCode, Me.DetailXrTableRowCellProductSizeDescription, Me.DetailXrTableRowCellHandlingUnitCode, Me.DetailXrTableRowCellHandlingUnitDescription, Me.DetailXrTableRowCellLabelProductText, Me.DetailXrTableRowCellCurrencyCode, Me.DetailXrTableRowCellExchangeRate, Me.DetailXrTableRowCellPriceDefaultCurrency, Me.DetailXrTableRowCellCustomOrderNumber, Me.DetailXrTableRowCellPalletNumber})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellDespatchRef
        '
        Me.DetailXrTableRowCellDespatchRef.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.DespatchRef", "")})
        Me.DetailXrTableRowCellDespatchRef.Name = "DetailXrTableRowCellDespatchRef"
        Me.DetailXrTableRowCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellDespatchRef.Text = "DetailXrTableRowCellDespatchRef"
        Me.DetailXrTableRowCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellDespatchRef.Weight = 0.65R
        '
        'DetailXrTableRowCellOrderNumber
        '
        Me.DetailXrTableRowCellOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.OrderNumber", "")})
        Me.DetailXrTableRowCellOrderNumber.Name = "DetailXrTableRowCellOrderNumber"
        Me.DetailXrTableRowCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellOrderNumber.Text = "DetailXrTableRowCellOrderNumber"
        Me.DetailXrTableRowCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellOrderNumber.Weight = 0.65R
        '
        'DetailXrTableRowCellPoNumber
        '
        Me.DetailXrTableRowCellPoNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PONumber", "")})
        Me.DetailXrTableRowCellPoNumber.Name = "DetailXrTableRowCellPoNumber"
        Me.DetailXrTableRowCellPoNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPoNumber.Text = "DetailXrTableRowCellPoNumber"
        Me.DetailXrTableRowCellPoNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPoNumber.Weight = 0.65R
        '
        'DetailXrTableRowCellVersionNo
        '
        Me.DetailXrTableRowCellVersionNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VersionNo", "")})
        Me.DetailXrTableRowCellVersionNo.Name = "DetailXrTableRowCellVersionNo"
        Me.DetailXrTableRowCellVersionNo.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellVersionNo.Text = "DetailXrTableRowCellVersionNo"
        Me.DetailXrTableRowCellVersionNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellVersionNo.Weight = 0.65R
        '
        'DetailXrTableRowCellCustomerDescription
        '
        Me.DetailXrTableRowCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomerDescription", "")})
        Me.DetailXrTableRowCellCustomerDescription.Name = "DetailXrTableRowCellCustomerDescription"
        Me.DetailXrTableRowCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCustomerDescription.Text = "DetailXrTableRowCellCustomerDescription"
        Me.DetailXrTableRowCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCustomerDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellCustomerCode
        '
        Me.DetailXrTableRowCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomerCode", "")})
        Me.DetailXrTableRowCellCustomerCode.Name = "DetailXrTableRowCellCustomerCode"
        Me.DetailXrTableRowCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCustomerCode.Text = "DetailXrTableRowCellCustomerCode"
        Me.DetailXrTableRowCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCustomerCode.Weight = 0.65R
        '
        'DetailXrTableRowCellDespatchStatusDescription
        '
        Me.DetailXrTableRowCellDespatchStatusDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.DespatchStatusDescription", "")})
        Me.DetailXrTableRowCellDespatchStatusDescription.Name = "DetailXrTableRowCellDespatchStatusDescription"
        Me.DetailXrTableRowCellDespatchStatusDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellDespatchStatusDescription.Text = "DetailXrTableRowCellDespatchStatusDescription"
        Me.DetailXrTableRowCellDespatchStatusDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellDespatchStatusDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellConsignmentNo
        '
        Me.DetailXrTableRowCellConsignmentNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ConsignmentNo", "")})
        Me.DetailXrTableRowCellConsignmentNo.Name = "DetailXrTableRowCellConsignmentNo"
        Me.DetailXrTableRowCellConsignmentNo.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellConsignmentNo.Text = "DetailXrTableRowCellConsignmentNo"
        Me.DetailXrTableRowCellConsignmentNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellConsignmentNo.Weight = 0.65R
        '
        'DetailXrTableRowCellTruck
        '
        Me.DetailXrTableRowCellTruck.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Truck", "")})
        Me.DetailXrTableRowCellTruck.Name = "DetailXrTableRowCellTruck"
        Me.DetailXrTableRowCellTruck.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellTruck.Text = "DetailXrTableRowCellTruck"
        Me.DetailXrTableRowCellTruck.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellTruck.Weight = 0.65R
        '
        'DetailXrTableRowCellDriver
        '
        Me.DetailXrTableRowCellDriver.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Driver", "")})
        Me.DetailXrTableRowCellDriver.Name = "DetailXrTableRowCellDriver"
        Me.DetailXrTableRowCellDriver.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellDriver.Text = "DetailXrTableRowCellDriver"
        Me.DetailXrTableRowCellDriver.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellDriver.Weight = 0.65R
        '
        'DetailXrTableRowCellCareOf
        '
        Me.DetailXrTableRowCellCareOf.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CareOf", "")})
        Me.DetailXrTableRowCellCareOf.Name = "DetailXrTableRowCellCareOf"
        Me.DetailXrTableRowCellCareOf.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCareOf.Text = "DetailXrTableRowCellCareOf"
        Me.DetailXrTableRowCellCareOf.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCareOf.Weight = 0.65R
        '
        'DetailXrTableRowCellStreetNumber
        '
        Me.DetailXrTableRowCellStreetNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.StreetNumber", "")})
        Me.DetailXrTableRowCellStreetNumber.Name = "DetailXrTableRowCellStreetNumber"
        Me.DetailXrTableRowCellStreetNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellStreetNumber.Text = "DetailXrTableRowCellStreetNumber"
        Me.DetailXrTableRowCellStreetNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellStreetNumber.Weight = 0.65R
        '
        'DetailXrTableRowCellStreetRoad
        '
        Me.DetailXrTableRowCellStreetRoad.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.StreetRoad", "")})
        Me.DetailXrTableRowCellStreetRoad.Name = "DetailXrTableRowCellStreetRoad"
        Me.DetailXrTableRowCellStreetRoad.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellStreetRoad.Text = "DetailXrTableRowCellStreetRoad"
        Me.DetailXrTableRowCellStreetRoad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellStreetRoad.Weight = 0.65R
        '
        'DetailXrTableRowCellSuburb
        '
        Me.DetailXrTableRowCellSuburb.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Suburb", "")})
        Me.DetailXrTableRowCellSuburb.Name = "DetailXrTableRowCellSuburb"
        Me.DetailXrTableRowCellSuburb.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSuburb.Text = "DetailXrTableRowCellSuburb"
        Me.DetailXrTableRowCellSuburb.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellSuburb.Weight = 0.65R
        '
        'DetailXrTableRowCellCityTown
        '
        Me.DetailXrTableRowCellCityTown.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CityTown", "")})
        Me.DetailXrTableRowCellCityTown.Name = "DetailXrTableRowCellCityTown"
        Me.DetailXrTableRowCellCityTown.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCityTown.Text = "DetailXrTableRowCellCityTown"
        Me.DetailXrTableRowCellCityTown.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCityTown.Weight = 0.65R
        '
        'DetailXrTableRowCellCountry
        '
        Me.DetailXrTableRowCellCountry.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Country", "")})
        Me.DetailXrTableRowCellCountry.Name = "DetailXrTableRowCellCountry"
        Me.DetailXrTableRowCellCountry.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCountry.Text = "DetailXrTableRowCellCountry"
        Me.DetailXrTableRowCellCountry.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCountry.Weight = 0.65R
        '
        'DetailXrTableRowCellPostalCode
        '
        Me.DetailXrTableRowCellPostalCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PostalCode", "")})
        Me.DetailXrTableRowCellPostalCode.Name = "DetailXrTableRowCellPostalCode"
        Me.DetailXrTableRowCellPostalCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPostalCode.Text = "DetailXrTableRowCellPostalCode"
        Me.DetailXrTableRowCellPostalCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPostalCode.Weight = 0.65R
        '
        'DetailXrTableRowCellPobox
        '
        Me.DetailXrTableRowCellPobox.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.POBOX", "")})
        Me.DetailXrTableRowCellPobox.Name = "DetailXrTableRowCellPobox"
        Me.DetailXrTableRowCellPobox.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPobox.Text = "DetailXrTableRowCellPobox"
        Me.DetailXrTableRowCellPobox.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPobox.Weight = 0.65R
        '
        'DetailXrTableRowCellPacks
        '
        Me.DetailXrTableRowCellPacks.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Packs", "")})
        Me.DetailXrTableRowCellPacks.Name = "DetailXrTableRowCellPacks"
        Me.DetailXrTableRowCellPacks.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPacks.Text = "DetailXrTableRowCellPacks"
        Me.DetailXrTableRowCellPacks.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellPacks.Weight = 0.65R
        '
        'DetailXrTableRowCellProductCode
        '
        Me.DetailXrTableRowCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductCode", "")})
        Me.DetailXrTableRowCellProductCode.Name = "DetailXrTableRowCellProductCode"
        Me.DetailXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductCode.Text = "DetailXrTableRowCellProductCode"
        Me.DetailXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductCode.Weight = 0.65R
        '
        'DetailXrTableRowCellProductDescription
        '
        Me.DetailXrTableRowCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductDescription", "")})
        Me.DetailXrTableRowCellProductDescription.Name = "DetailXrTableRowCellProductDescription"
        Me.DetailXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductDescription.Text = "DetailXrTableRowCellProductDescription"
        Me.DetailXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellFruitPerPack
        '
        Me.DetailXrTableRowCellFruitPerPack.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.FruitPerPack", "")})
        Me.DetailXrTableRowCellFruitPerPack.Name = "DetailXrTableRowCellFruitPerPack"
        Me.DetailXrTableRowCellFruitPerPack.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellFruitPerPack.Text = "DetailXrTableRowCellFruitPerPack"
        Me.DetailXrTableRowCellFruitPerPack.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellFruitPerPack.Weight = 0.65R
        '
        'DetailXrTableRowCellWeight
        '
        Me.DetailXrTableRowCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Weight", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellWeight.Name = "DetailXrTableRowCellWeight"
        Me.DetailXrTableRowCellWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellWeight.Text = "DetailXrTableRowCellWeight"
        Me.DetailXrTableRowCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellWeight.Weight = 0.65R
        '
        'DetailXrTableRowCellProduceCode
        '
        Me.DetailXrTableRowCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProduceCode", "")})
        Me.DetailXrTableRowCellProduceCode.Name = "DetailXrTableRowCellProduceCode"
        Me.DetailXrTableRowCellProduceCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProduceCode.Text = "DetailXrTableRowCellProduceCode"
        Me.DetailXrTableRowCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProduceCode.Weight = 0.65R
        '
        'DetailXrTableRowCellProduceDescription
        '
        Me.DetailXrTableRowCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProduceDescription", "")})
        Me.DetailXrTableRowCellProduceDescription.Name = "DetailXrTableRowCellProduceDescription"
        Me.DetailXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProduceDescription.Text = "DetailXrTableRowCellProduceDescription"
        Me.DetailXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProduceDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellSize
        '
        Me.DetailXrTableRowCellSize.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Size", "")})
        Me.DetailXrTableRowCellSize.Name = "DetailXrTableRowCellSize"
        Me.DetailXrTableRowCellSize.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSize.Text = "DetailXrTableRowCellSize"
        Me.DetailXrTableRowCellSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellSize.Weight = 0.65R
        '
        'DetailXrTableRowCellEstimatedArrivalDate
        '
        Me.DetailXrTableRowCellEstimatedArrivalDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.EstimatedArrivalDate", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellEstimatedArrivalDate.Name = "DetailXrTableRowCellEstimatedArrivalDate"
        Me.DetailXrTableRowCellEstimatedArrivalDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellEstimatedArrivalDate.Text = "DetailXrTableRowCellEstimatedArrivalDate"
        Me.DetailXrTableRowCellEstimatedArrivalDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellEstimatedArrivalDate.Weight = 0.65R
        '
        'DetailXrTableRowCellPrice
        '
        Me.DetailXrTableRowCellPrice.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Price", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellPrice.Name = "DetailXrTableRowCellPrice"
        Me.DetailXrTableRowCellPrice.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPrice.Text = "DetailXrTableRowCellPrice"
        Me.DetailXrTableRowCellPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellPrice.Weight = 0.65R
        '
        'DetailXrTableRowCellTransportCost
        '
        Me.DetailXrTableRowCellTransportCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.TransportCost", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellTransportCost.Name = "DetailXrTableRowCellTransportCost"
        Me.DetailXrTableRowCellTransportCost.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellTransportCost.Text = "DetailXrTableRowCellTransportCost"
        Me.DetailXrTableRowCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellTransportCost.Weight = 0.65R
        '
        'DetailXrTableRowCellPackDate
        '
        Me.DetailXrTableRowCellPackDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PackDate", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellPackDate.Name = "DetailXrTableRowCellPackDate"
        Me.DetailXrTableRowCellPackDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPackDate.Text = "DetailXrTableRowCellPackDate"
        Me.DetailXrTableRowCellPackDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellPackDate.Weight = 0.65R
        '
        'DetailXrTableRowCellProductGroupCode
        '
        Me.DetailXrTableRowCellProductGroupCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductGroupCode", "")})
        Me.DetailXrTableRowCellProductGroupCode.Name = "DetailXrTableRowCellProductGroupCode"
        Me.DetailXrTableRowCellProductGroupCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductGroupCode.Text = "DetailXrTableRowCellProductGroupCode"
        Me.DetailXrTableRowCellProductGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductGroupCode.Weight = 0.65R
        '
        'DetailXrTableRowCellProductGroupDescription
        '
        Me.DetailXrTableRowCellProductGroupDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductGroupDescription", "")})
        Me.DetailXrTableRowCellProductGroupDescription.Name = "DetailXrTableRowCellProductGroupDescription"
        Me.DetailXrTableRowCellProductGroupDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductGroupDescription.Text = "DetailXrTableRowCellProductGroupDescription"
        Me.DetailXrTableRowCellProductGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductGroupDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellPalletSpaces
        '
        Me.DetailXrTableRowCellPalletSpaces.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PalletSpaces", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellPalletSpaces.Name = "DetailXrTableRowCellPalletSpaces"
        Me.DetailXrTableRowCellPalletSpaces.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPalletSpaces.Text = "DetailXrTableRowCellPalletSpaces"
        Me.DetailXrTableRowCellPalletSpaces.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellPalletSpaces.Weight = 0.65R
        '
        'DetailXrTableRowCellVarietyCode
        '
        Me.DetailXrTableRowCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VarietyCode", "")})
        Me.DetailXrTableRowCellVarietyCode.Name = "DetailXrTableRowCellVarietyCode"
        Me.DetailXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellVarietyCode.Text = "DetailXrTableRowCellVarietyCode"
        Me.DetailXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellVarietyCode.Weight = 0.65R
        '
        'DetailXrTableRowCellVarietyDescription
        '
        Me.DetailXrTableRowCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VarietyDescription", "")})
        Me.DetailXrTableRowCellVarietyDescription.Name = "DetailXrTableRowCellVarietyDescription"
        Me.DetailXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellVarietyDescription.Text = "DetailXrTableRowCellVarietyDescription"
        Me.DetailXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellVarietyDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellGradeCode
        '
        Me.DetailXrTableRowCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.GradeCode", "")})
        Me.DetailXrTableRowCellGradeCode.Name = "DetailXrTableRowCellGradeCode"
        Me.DetailXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellGradeCode.Text = "DetailXrTableRowCellGradeCode"
        Me.DetailXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellGradeCode.Weight = 0.65R
        '
        'DetailXrTableRowCellGradeDescription
        '
        Me.DetailXrTableRowCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.GradeDescription", "")})
        Me.DetailXrTableRowCellGradeDescription.Name = "DetailXrTableRowCellGradeDescription"
        Me.DetailXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellGradeDescription.Text = "DetailXrTableRowCellGradeDescription"
        Me.DetailXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellGradeDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellProductSizeCode
        '
        Me.DetailXrTableRowCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductSizeCode", "")})
        Me.DetailXrTableRowCellProductSizeCode.Name = "DetailXrTableRowCellProductSizeCode"
        Me.DetailXrTableRowCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductSizeCode.Text = "DetailXrTableRowCellProductSizeCode"
        Me.DetailXrTableRowCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductSizeCode.Weight = 0.65R
        '
        'DetailXrTableRowCellProductSizeDescription
        '
        Me.DetailXrTableRowCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductSizeDescription", "")})
        Me.DetailXrTableRowCellProductSizeDescription.Name = "DetailXrTableRowCellProductSizeDescription"
        Me.DetailXrTableRowCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductSizeDescription.Text = "DetailXrTableRowCellProductSizeDescription"
        Me.DetailXrTableRowCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProductSizeDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellHandlingUnitCode
        '
        Me.DetailXrTableRowCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.HandlingUnitCode", "")})
        Me.DetailXrTableRowCellHandlingUnitCode.Name = "DetailXrTableRowCellHandlingUnitCode"
        Me.DetailXrTableRowCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellHandlingUnitCode.Text = "DetailXrTableRowCellHandlingUnitCode"
        Me.DetailXrTableRowCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellHandlingUnitCode.Weight = 0.65R
        '
        'DetailXrTableRowCellHandlingUnitDescription
        '
        Me.DetailXrTableRowCellHandlingUnitDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.HandlingUnitDescription", "")})
        Me.DetailXrTableRowCellHandlingUnitDescription.Name = "DetailXrTableRowCellHandlingUnitDescription"
        Me.DetailXrTableRowCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellHandlingUnitDescription.Text = "DetailXrTableRowCellHandlingUnitDescription"
        Me.DetailXrTableRowCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellHandlingUnitDescription.Weight = 0.65R
        '
        'DetailXrTableRowCellLabelProductText
        '
        Me.DetailXrTableRowCellLabelProductText.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.LabelProductText", "")})
        Me.DetailXrTableRowCellLabelProductText.Name = "DetailXrTableRowCellLabelProductText"
        Me.DetailXrTableRowCellLabelProductText.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellLabelProductText.Text = "DetailXrTableRowCellLabelProductText"
        Me.DetailXrTableRowCellLabelProductText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellLabelProductText.Weight = 0.65R
        '
        'DetailXrTableRowCellCurrencyCode
        '
        Me.DetailXrTableRowCellCurrencyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CurrencyCode", "")})
        Me.DetailXrTableRowCellCurrencyCode.Name = "DetailXrTableRowCellCurrencyCode"
        Me.DetailXrTableRowCellCurrencyCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCurrencyCode.Text = "DetailXrTableRowCellCurrencyCode"
        Me.DetailXrTableRowCellCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCurrencyCode.Weight = 0.65R
        '
        'DetailXrTableRowCellExchangeRate
        '
        Me.DetailXrTableRowCellExchangeRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ExchangeRate", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellExchangeRate.Name = "DetailXrTableRowCellExchangeRate"
        Me.DetailXrTableRowCellExchangeRate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellExchangeRate.Text = "DetailXrTableRowCellExchangeRate"
        Me.DetailXrTableRowCellExchangeRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellExchangeRate.Weight = 0.65R
        '
        'DetailXrTableRowCellPriceDefaultCurrency
        '
        Me.DetailXrTableRowCellPriceDefaultCurrency.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PriceDefaultCurrency", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellPriceDefaultCurrency.Name = "DetailXrTableRowCellPriceDefaultCurrency"
        Me.DetailXrTableRowCellPriceDefaultCurrency.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPriceDefaultCurrency.Text = "DetailXrTableRowCellPriceDefaultCurrency"
        Me.DetailXrTableRowCellPriceDefaultCurrency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellPriceDefaultCurrency.Weight = 0.65R
        '
        'DetailXrTableRowCellCustomOrderNumber
        '
        Me.DetailXrTableRowCellCustomOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomOrderNumber", "")})
        Me.DetailXrTableRowCellCustomOrderNumber.Name = "DetailXrTableRowCellCustomOrderNumber"
        Me.DetailXrTableRowCellCustomOrderNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellCustomOrderNumber.Text = "DetailXrTableRowCellCustomOrderNumber"
        Me.DetailXrTableRowCellCustomOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellCustomOrderNumber.Weight = 0.65R
        '
        'DetailXrTableRowCellPalletNumber
        '
        Me.DetailXrTableRowCellPalletNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PalletNumber", "")})
        Me.DetailXrTableRowCellPalletNumber.Name = "DetailXrTableRowCellPalletNumber"
        Me.DetailXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPalletNumber.Text = "DetailXrTableRowCellPalletNumber"
        Me.DetailXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPalletNumber.Weight = 0.65R
        '
        'Group1Header
        '
        Me.Group1Header.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1XrTable, Me.Group1HeaderXrTable, Me.Group1HeaderXrLine})
        Me.Group1Header.Height = 66
        Me.Group1Header.KeepTogether = True
        Me.Group1Header.Level = 1
        Me.Group1Header.Name = "Group1Header"
        '
        'Group1XrTable
        '
        Me.Group1XrTable.Location = New System.Drawing.Point(8, 0)
        Me.Group1XrTable.Name = "Group1XrTable"
        Me.Group1XrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1XrTableRow})
        Me.Group1XrTable.Size = New System.Drawing.Size(575, 17)
        '
        'Group1XrTableRow
        '
        Me.Group1XrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {})
        Me.Group1XrTableRow.Name = "Group1XrTableRow"
        Me.Group1XrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1XrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1XrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTable
        '
        Me.Group1HeaderXrTable.Location = New System.Drawing.Point(8, 20)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.Size = New System.Drawing.Size(575, 34)
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellDespatchRef, Me.Group1HeaderXrTableRowCellOrderNumber, Me.Group1HeaderXrTableRowCellPoNumber, Me.Group1HeaderXrTableRowCellVersionNo, Me.Group1HeaderXrTableRowCellCustomerDescription, Me.Group1HeaderXrTableRowCellCustomerCode, Me.Group1HeaderXrTableRowCellDespatchStatusDescription, Me.Group1HeaderXrTableRowCellConsignmentNo, Me.Group1HeaderXrTableRowCellTruck, Me.Group1HeaderXrTableRowCellDriver, Me.Group1HeaderXrTableRowCellCareOf, Me.Group1HeaderXrTableRowCellStreetNumber, Me.Group1HeaderXrTableRowCellStreetRoad, Me.Group1HeaderXrTableRowCellSuburb, Me.Group1HeaderXrTableRowCellCityTown, Me.Group1HeaderXrTableRowCellCountry, Me.Group1HeaderXrTableRowCellPostalCode, Me.Group1HeaderXrTableRowCellPobox, Me.Group1HeaderXrTableRowCellPacks, Me.Group1HeaderXrTableRowCellProductCode, Me.Group1HeaderXrTableRowCellProductDescription, Me.Group1HeaderXrTableRowCellFruitPerPack, Me.Group1HeaderXrTableRowCellWeight, Me.Group1HeaderXrTableRowCellProduceCode, Me.Group1HeaderXrTableRowCellProduceDescription, Me.Group1HeaderXrTableRowCellSize, Me.Group1HeaderXrTableRowCellEstimatedArrivalDate, Me.Group1HeaderXrTableRowCellPrice, Me.Group1HeaderXrTableRowCellTransportCost, Me.Group1HeaderXrTableRowCellPackDate, Me.Group1HeaderXrTableRowCellProductGroupCode, Me.Group1HeaderXrTableRowCellProductGroupDescription, Me.Group1HeaderXrTableRowCellPalletSpaces, Me.Group1HeaderXrTableRowCellVarietyCode, Me.Group1HeaderXrTableRowCellVarietyDescription, Me.Group1HeaderXrTableRowCellGradeCode, Me.Group1HeaderXrTableRowCellGradeDescription, Me.Group1HeaderXrTableRowCellProductSizeCode, Me.Group1HeaderXrTableRowCellProductSizeDescription, Me.Group1HeaderXrTableRowCellHandlingUnitCode, Me.Group1HeaderXrTableRowCellHandlingUnitDescription, Me.Group1HeaderXrTableRowCellLabelProductText, Me.Group1HeaderXrTableRowCellCurrencyCode, Me.Group1HeaderXrTableRowCellExchangeRate, Me.Group1HeaderXrTableRowCellPriceDefaultCurrency, Me.Group1HeaderXrTableRowCellCustomOrderNumber, Me.Group1HeaderXrTableRowCellPalletNumber})
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1HeaderXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellDespatchRef
        '
        Me.Group1HeaderXrTableRowCellDespatchRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellDespatchRef.Name = "Group1HeaderXrTableRowCellDespatchRef"
        Me.Group1HeaderXrTableRowCellDespatchRef.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellDespatchRef.Text = "Despatch Ref"
        Me.Group1HeaderXrTableRowCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellDespatchRef.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellOrderNumber
        '
        Me.Group1HeaderXrTableRowCellOrderNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellOrderNumber.Name = "Group1HeaderXrTableRowCellOrderNumber"
        Me.Group1HeaderXrTableRowCellOrderNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellOrderNumber.Text = "Order Number"
        Me.Group1HeaderXrTableRowCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellOrderNumber.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPoNumber
        '
        Me.Group1HeaderXrTableRowCellPoNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPoNumber.Name = "Group1HeaderXrTableRowCellPoNumber"
        Me.Group1HeaderXrTableRowCellPoNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPoNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPoNumber.Text = "PONumber"
        Me.Group1HeaderXrTableRowCellPoNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPoNumber.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellVersionNo
        '
        Me.Group1HeaderXrTableRowCellVersionNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellVersionNo.Name = "Group1HeaderXrTableRowCellVersionNo"
        Me.Group1HeaderXrTableRowCellVersionNo.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellVersionNo.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellVersionNo.Text = "Version No"
        Me.Group1HeaderXrTableRowCellVersionNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellVersionNo.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCustomerDescription
        '
        Me.Group1HeaderXrTableRowCellCustomerDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCustomerDescription.Name = "Group1HeaderXrTableRowCellCustomerDescription"
        Me.Group1HeaderXrTableRowCellCustomerDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCustomerDescription.Text = "Customer Description"
        Me.Group1HeaderXrTableRowCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCustomerDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCustomerCode
        '
        Me.Group1HeaderXrTableRowCellCustomerCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCustomerCode.Name = "Group1HeaderXrTableRowCellCustomerCode"
        Me.Group1HeaderXrTableRowCellCustomerCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCustomerCode.Text = "Customer Code"
        Me.Group1HeaderXrTableRowCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCustomerCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellDespatchStatusDescription
        '
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.Name = "Group1HeaderXrTableRowCellDespatchStatusDescription"
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.Text = "Despatch Status Description"
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellDespatchStatusDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellConsignmentNo
        '
        Me.Group1HeaderXrTableRowCellConsignmentNo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellConsignmentNo.Name = "Group1HeaderXrTableRowCellConsignmentNo"
        Me.Group1HeaderXrTableRowCellConsignmentNo.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellConsignmentNo.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellConsignmentNo.Text = "Consignment No"
        Me.Group1HeaderXrTableRowCellConsignmentNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellConsignmentNo.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellTruck
        '
        Me.Group1HeaderXrTableRowCellTruck.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellTruck.Name = "Group1HeaderXrTableRowCellTruck"
        Me.Group1HeaderXrTableRowCellTruck.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellTruck.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellTruck.Text = "Truck"
        Me.Group1HeaderXrTableRowCellTruck.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellTruck.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellDriver
        '
        Me.Group1HeaderXrTableRowCellDriver.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellDriver.Name = "Group1HeaderXrTableRowCellDriver"
        Me.Group1HeaderXrTableRowCellDriver.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellDriver.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellDriver.Text = "Driver"
        Me.Group1HeaderXrTableRowCellDriver.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellDriver.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCareOf
        '
        Me.Group1HeaderXrTableRowCellCareOf.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCareOf.Name = "Group1HeaderXrTableRowCellCareOf"
        Me.Group1HeaderXrTableRowCellCareOf.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCareOf.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCareOf.Text = "Care Of"
        Me.Group1HeaderXrTableRowCellCareOf.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCareOf.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellStreetNumber
        '
        Me.Group1HeaderXrTableRowCellStreetNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellStreetNumber.Name = "Group1HeaderXrTableRowCellStreetNumber"
        Me.Group1HeaderXrTableRowCellStreetNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellStreetNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellStreetNumber.Text = "Street Number"
        Me.Group1HeaderXrTableRowCellStreetNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellStreetNumber.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellStreetRoad
        '
        Me.Group1HeaderXrTableRowCellStreetRoad.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellStreetRoad.Name = "Group1HeaderXrTableRowCellStreetRoad"
        Me.Group1HeaderXrTableRowCellStreetRoad.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellStreetRoad.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellStreetRoad.Text = "Street Road"
        Me.Group1HeaderXrTableRowCellStreetRoad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellStreetRoad.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellSuburb
        '
        Me.Group1HeaderXrTableRowCellSuburb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSuburb.Name = "Group1HeaderXrTableRowCellSuburb"
        Me.Group1HeaderXrTableRowCellSuburb.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSuburb.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSuburb.Text = "Suburb"
        Me.Group1HeaderXrTableRowCellSuburb.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellSuburb.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCityTown
        '
        Me.Group1HeaderXrTableRowCellCityTown.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCityTown.Name = "Group1HeaderXrTableRowCellCityTown"
        Me.Group1HeaderXrTableRowCellCityTown.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCityTown.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCityTown.Text = "City Town"
        Me.Group1HeaderXrTableRowCellCityTown.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCityTown.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCountry
        '
        Me.Group1HeaderXrTableRowCellCountry.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCountry.Name = "Group1HeaderXrTableRowCellCountry"
        Me.Group1HeaderXrTableRowCellCountry.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCountry.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCountry.Text = "Country"
        Me.Group1HeaderXrTableRowCellCountry.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCountry.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPostalCode
        '
        Me.Group1HeaderXrTableRowCellPostalCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPostalCode.Name = "Group1HeaderXrTableRowCellPostalCode"
        Me.Group1HeaderXrTableRowCellPostalCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPostalCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPostalCode.Text = "Postal Code"
        Me.Group1HeaderXrTableRowCellPostalCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPostalCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPobox
        '
        Me.Group1HeaderXrTableRowCellPobox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPobox.Name = "Group1HeaderXrTableRowCellPobox"
        Me.Group1HeaderXrTableRowCellPobox.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPobox.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPobox.Text = "POBOX"
        Me.Group1HeaderXrTableRowCellPobox.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPobox.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPacks
        '
        Me.Group1HeaderXrTableRowCellPacks.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPacks.Name = "Group1HeaderXrTableRowCellPacks"
        Me.Group1HeaderXrTableRowCellPacks.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPacks.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPacks.Text = "Packs"
        Me.Group1HeaderXrTableRowCellPacks.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPacks.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductCode
        '
        Me.Group1HeaderXrTableRowCellProductCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductCode.Name = "Group1HeaderXrTableRowCellProductCode"
        Me.Group1HeaderXrTableRowCellProductCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductCode.Text = "Product Code"
        Me.Group1HeaderXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductDescription
        '
        Me.Group1HeaderXrTableRowCellProductDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductDescription.Name = "Group1HeaderXrTableRowCellProductDescription"
        Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductDescription.Text = "Product Description"
        Me.Group1HeaderXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellFruitPerPack
        '
        Me.Group1HeaderXrTableRowCellFruitPerPack.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellFruitPerPack.Name = "Group1HeaderXrTableRowCellFruitPerPack"
        Me.Group1HeaderXrTableRowCellFruitPerPack.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellFruitPerPack.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellFruitPerPack.Text = "Fruit Per Pack"
        Me.Group1HeaderXrTableRowCellFruitPerPack.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellFruitPerPack.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellWeight
        '
        Me.Group1HeaderXrTableRowCellWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellWeight.Name = "Group1HeaderXrTableRowCellWeight"
        Me.Group1HeaderXrTableRowCellWeight.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellWeight.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellWeight.Text = "Weight"
        Me.Group1HeaderXrTableRowCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellWeight.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProduceCode
        '
        Me.Group1HeaderXrTableRowCellProduceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProduceCode.Name = "Group1HeaderXrTableRowCellProduceCode"
        Me.Group1HeaderXrTableRowCellProduceCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProduceCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProduceCode.Text = "Produce Code"
        Me.Group1HeaderXrTableRowCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProduceCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProduceDescription
        '
        Me.Group1HeaderXrTableRowCellProduceDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProduceDescription.Name = "Group1HeaderXrTableRowCellProduceDescription"
        Me.Group1HeaderXrTableRowCellProduceDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProduceDescription.Text = "Produce Description"
        Me.Group1HeaderXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProduceDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellSize
        '
        Me.Group1HeaderXrTableRowCellSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSize.Name = "Group1HeaderXrTableRowCellSize"
        Me.Group1HeaderXrTableRowCellSize.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSize.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSize.Text = "Size"
        Me.Group1HeaderXrTableRowCellSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellSize.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellEstimatedArrivalDate
        '
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.Name = "Group1HeaderXrTableRowCellEstimatedArrivalDate"
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.Text = "Estimated Arrival Date"
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellEstimatedArrivalDate.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPrice
        '
        Me.Group1HeaderXrTableRowCellPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPrice.Name = "Group1HeaderXrTableRowCellPrice"
        Me.Group1HeaderXrTableRowCellPrice.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPrice.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPrice.Text = "Price"
        Me.Group1HeaderXrTableRowCellPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPrice.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellTransportCost
        '
        Me.Group1HeaderXrTableRowCellTransportCost.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellTransportCost.Name = "Group1HeaderXrTableRowCellTransportCost"
        Me.Group1HeaderXrTableRowCellTransportCost.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellTransportCost.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellTransportCost.Text = "Transport Cost"
        Me.Group1HeaderXrTableRowCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellTransportCost.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPackDate
        '
        Me.Group1HeaderXrTableRowCellPackDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPackDate.Name = "Group1HeaderXrTableRowCellPackDate"
        Me.Group1HeaderXrTableRowCellPackDate.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPackDate.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPackDate.Text = "Pack Date"
        Me.Group1HeaderXrTableRowCellPackDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPackDate.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductGroupCode
        '
        Me.Group1HeaderXrTableRowCellProductGroupCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductGroupCode.Name = "Group1HeaderXrTableRowCellProductGroupCode"
        Me.Group1HeaderXrTableRowCellProductGroupCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductGroupCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductGroupCode.Text = "Product Group Code"
        Me.Group1HeaderXrTableRowCellProductGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductGroupCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductGroupDescription
        '
        Me.Group1HeaderXrTableRowCellProductGroupDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductGroupDescription.Name = "Group1HeaderXrTableRowCellProductGroupDescription"
        Me.Group1HeaderXrTableRowCellProductGroupDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductGroupDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductGroupDescription.Text = "Product Group Description"
        Me.Group1HeaderXrTableRowCellProductGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductGroupDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPalletSpaces
        '
        Me.Group1HeaderXrTableRowCellPalletSpaces.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPalletSpaces.Name = "Group1HeaderXrTableRowCellPalletSpaces"
        Me.Group1HeaderXrTableRowCellPalletSpaces.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPalletSpaces.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPalletSpaces.Text = "Pallet Spaces"
        Me.Group1HeaderXrTableRowCellPalletSpaces.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPalletSpaces.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellVarietyCode
        '
        Me.Group1HeaderXrTableRowCellVarietyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellVarietyCode.Name = "Group1HeaderXrTableRowCellVarietyCode"
        Me.Group1HeaderXrTableRowCellVarietyCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellVarietyCode.Text = "Variety Code"
        Me.Group1HeaderXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellVarietyCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellVarietyDescription
        '
        Me.Group1HeaderXrTableRowCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellVarietyDescription.Name = "Group1HeaderXrTableRowCellVarietyDescription"
        Me.Group1HeaderXrTableRowCellVarietyDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellVarietyDescription.Text = "Variety Description"
        Me.Group1HeaderXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellVarietyDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellGradeCode
        '
        Me.Group1HeaderXrTableRowCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellGradeCode.Name = "Group1HeaderXrTableRowCellGradeCode"
        Me.Group1HeaderXrTableRowCellGradeCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellGradeCode.Text = "Grade Code"
        Me.Group1HeaderXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellGradeCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellGradeDescription
        '
        Me.Group1HeaderXrTableRowCellGradeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellGradeDescription.Name = "Group1HeaderXrTableRowCellGradeDescription"
        Me.Group1HeaderXrTableRowCellGradeDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellGradeDescription.Text = "Grade Description"
        Me.Group1HeaderXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellGradeDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductSizeCode
        '
        Me.Group1HeaderXrTableRowCellProductSizeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductSizeCode.Name = "Group1HeaderXrTableRowCellProductSizeCode"
        Me.Group1HeaderXrTableRowCellProductSizeCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductSizeCode.Text = "Product Size Code"
        Me.Group1HeaderXrTableRowCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductSizeCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellProductSizeDescription
        '
        Me.Group1HeaderXrTableRowCellProductSizeDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductSizeDescription.Name = "Group1HeaderXrTableRowCellProductSizeDescription"
        Me.Group1HeaderXrTableRowCellProductSizeDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductSizeDescription.Text = "Product Size Description"
        Me.Group1HeaderXrTableRowCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellProductSizeDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellHandlingUnitCode
        '
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.Name = "Group1HeaderXrTableRowCellHandlingUnitCode"
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.Text = "Handling Unit Code"
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellHandlingUnitCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellHandlingUnitDescription
        '
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.Name = "Group1HeaderXrTableRowCellHandlingUnitDescription"
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.Text = "Handling Unit Description"
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellHandlingUnitDescription.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellLabelProductText
        '
        Me.Group1HeaderXrTableRowCellLabelProductText.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellLabelProductText.Name = "Group1HeaderXrTableRowCellLabelProductText"
        Me.Group1HeaderXrTableRowCellLabelProductText.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellLabelProductText.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellLabelProductText.Text = "Label Product Text"
        Me.Group1HeaderXrTableRowCellLabelProductText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellLabelProductText.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCurrencyCode
        '
        Me.Group1HeaderXrTableRowCellCurrencyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCurrencyCode.Name = "Group1HeaderXrTableRowCellCurrencyCode"
        Me.Group1HeaderXrTableRowCellCurrencyCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCurrencyCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCurrencyCode.Text = "Currency Code"
        Me.Group1HeaderXrTableRowCellCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCurrencyCode.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellExchangeRate
        '
        Me.Group1HeaderXrTableRowCellExchangeRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellExchangeRate.Name = "Group1HeaderXrTableRowCellExchangeRate"
        Me.Group1HeaderXrTableRowCellExchangeRate.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellExchangeRate.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellExchangeRate.Text = "Exchange Rate"
        Me.Group1HeaderXrTableRowCellExchangeRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellExchangeRate.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPriceDefaultCurrency
        '
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.Name = "Group1HeaderXrTableRowCellPriceDefaultCurrency"
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.Text = "Price Default Currency"
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPriceDefaultCurrency.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellCustomOrderNumber
        '
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.Name = "Group1HeaderXrTableRowCellCustomOrderNumber"
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.Text = "Custom Order Number"
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellCustomOrderNumber.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellPalletNumber
        '
        Me.Group1HeaderXrTableRowCellPalletNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPalletNumber.Name = "Group1HeaderXrTableRowCellPalletNumber"
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPalletNumber.Text = "Pallet Number"
        Me.Group1HeaderXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellPalletNumber.Weight = 0.64R
        '
        'Group1HeaderXrLine
        '
        Me.Group1HeaderXrLine.Location = New System.Drawing.Point(8, 58)
        Me.Group1HeaderXrLine.Name = "Group1HeaderXrLine"
        Me.Group1HeaderXrLine.Size = New System.Drawing.Size(767, 8)
        '
        'Group1Footer
        '
        Me.Group1Footer.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1FooterXrLine, Me.Group1FooterXrTable})
        Me.Group1Footer.Height = 32
        Me.Group1Footer.Level = 1
        Me.Group1Footer.Name = "Group1Footer"
        '
        'Group1FooterXrLine
        '
        Me.Group1FooterXrLine.Location = New System.Drawing.Point(8, 0)
        Me.Group1FooterXrLine.Name = "Group1FooterXrLine"
        Me.Group1FooterXrLine.Size = New System.Drawing.Size(767, 8)
        '
        'Group1FooterXrTable
        '
        Me.Group1FooterXrTable.Location = New System.Drawing.Point(8, 8)
        Me.Group1FooterXrTable.Name = "Group1FooterXrTable"
        Me.Group1FooterXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1FooterXrTableRow})
        Me.Group1FooterXrTable.Size = New System.Drawing.Size(575, 17)
        '
        'Group1FooterXrTableRow
        '
        Me.Group1FooterXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1FooterXrTableRowCellDespatchRef, Me.Group1FooterXrTableRowCellOrderNumber, Me.Group1FooterXrTableRowCellPoNumber, Me.Group1FooterXrTableRowCellVersionNo, Me.Group1FooterXrTableRowCellCustomerDescription, Me.Group1FooterXrTableRowCellCustomerCode, Me.Group1FooterXrTableRowCellDespatchStatusDescription, Me.Group1FooterXrTableRowCellConsignmentNo, Me.Group1FooterXrTableRowCellTruck, Me.Group1FooterXrTableRowCellDriver, Me.Group1FooterXrTableRowCellCareOf, Me.Group1FooterXrTableRowCellStreetNumber, Me.Group1FooterXrTableRowCellStreetRoad, Me.Group1FooterXrTableRowCellSuburb, Me.Group1FooterXrTableRowCellCityTown, Me.Group1FooterXrTableRowCellCountry, Me.Group1FooterXrTableRowCellPostalCode, Me.Group1FooterXrTableRowCellPobox, Me.Group1FooterXrTableRowCellPacks, Me.Group1FooterXrTableRowCellProductCode, Me.Group1FooterXrTableRowCellProductDescription, Me.Group1FooterXrTableRowCellFruitPerPack, Me.Group1FooterXrTableRowCellWeight, Me.Group1FooterXrTableRowCellProduceCode, Me.Group1FooterXrTableRowCellProduceDescription, Me.Group1FooterXrTableRowCellSize, Me.Group1FooterXrTableRowCellEstimatedArrivalDate, Me.Group1FooterXrTableRowCellPrice, Me.Group1FooterXrTableRowCellTransportCost, Me.Group1FooterXrTableRowCellPackDate, Me.Group1FooterXrTableRowCellProductGroupCode, Me.Group1FooterXrTableRowCellProductGroupDescription, Me.Group1FooterXrTableRowCellPalletSpaces, Me.Group1FooterXrTableRowCellVarietyCode, Me.Group1FooterXrTableRowCellVarietyDescription, Me.Group1FooterXrTableRowCellGradeCode, Me.Group1FooterXrTableRowCellGradeDescription, Me.Group1FooterXrTableRowCellProductSizeCode, Me.Group1FooterXrTableRowCellProductSizeDescription, Me.Group1FooterXrTableRowCellHandlingUnitCode, Me.Group1FooterXrTableRowCellHandlingUnitDescription, Me.Group1FooterXrTableRowCellLabelProductText, Me.Group1FooterXrTableRowCellCurrencyCode, Me.Group1FooterXrTableRowCellExchangeRate, Me.Group1FooterXrTableRowCellPriceDefaultCurrency, Me.Group1FooterXrTableRowCellCustomOrderNumber, Me.Group1FooterXrTableRowCellPalletNumber})
        Me.Group1FooterXrTableRow.Name = "Group1FooterXrTableRow"
        Me.Group1FooterXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1FooterXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1FooterXrTableRow.Weight = 1.0R
        '
        'Group1FooterXrTableRowCellDespatchRef
        '
        Me.Group1FooterXrTableRowCellDespatchRef.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.DespatchRef", "")})
        Me.Group1FooterXrTableRowCellDespatchRef.Name = "Group1FooterXrTableRowCellDespatchRef"
        Me.Group1FooterXrTableRowCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellDespatchRef.Text = "Group1FooterXrTableRowCellDespatchRef"
        Me.Group1FooterXrTableRowCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellDespatchRef.Weight = 0.65R
        Me.Group1FooterXrTableRowCellDespatchRef.Visible = False
        '
        'Group1FooterXrTableRowCellOrderNumber
        '
        Me.Group1FooterXrTableRowCellOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.OrderNumber", "")})
        Me.Group1FooterXrTableRowCellOrderNumber.Name = "Group1FooterXrTableRowCellOrderNumber"
        Me.Group1FooterXrTableRowCellOrderNumber.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellOrderNumber.Text = "Group1FooterXrTableRowCellOrderNumber"
        Me.Group1FooterXrTableRowCellOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellOrderNumber.Weight = 0.65R
        Me.Group1FooterXrTableRowCellOrderNumber.Visible = False
        '
        'Group1FooterXrTableRowCellPoNumber
        '
        Me.Group1FooterXrTableRowCellPoNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PONumber", "")})
        Me.Group1FooterXrTableRowCellPoNumber.Name = "Group1FooterXrTableRowCellPoNumber"
        Me.Group1FooterXrTableRowCellPoNumber.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPoNumber.Text = "Group1FooterXrTableRowCellPoNumber"
        Me.Group1FooterXrTableRowCellPoNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellPoNumber.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPoNumber.Visible = False
        '
        'Group1FooterXrTableRowCellVersionNo
        '
        Me.Group1FooterXrTableRowCellVersionNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VersionNo", "")})
        Me.Group1FooterXrTableRowCellVersionNo.Name = "Group1FooterXrTableRowCellVersionNo"
        Me.Group1FooterXrTableRowCellVersionNo.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellVersionNo.Text = "Group1FooterXrTableRowCellVersionNo"
        Me.Group1FooterXrTableRowCellVersionNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellVersionNo.Weight = 0.65R
        Me.Group1FooterXrTableRowCellVersionNo.Visible = False
        '
        'Group1FooterXrTableRowCellCustomerDescription
        '
        Me.Group1FooterXrTableRowCellCustomerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomerDescription", "")})
        Me.Group1FooterXrTableRowCellCustomerDescription.Name = "Group1FooterXrTableRowCellCustomerDescription"
        Me.Group1FooterXrTableRowCellCustomerDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCustomerDescription.Text = "Group1FooterXrTableRowCellCustomerDescription"
        Me.Group1FooterXrTableRowCellCustomerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCustomerDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCustomerDescription.Visible = False
        '
        'Group1FooterXrTableRowCellCustomerCode
        '
        Me.Group1FooterXrTableRowCellCustomerCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomerCode", "")})
        Me.Group1FooterXrTableRowCellCustomerCode.Name = "Group1FooterXrTableRowCellCustomerCode"
        Me.Group1FooterXrTableRowCellCustomerCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCustomerCode.Text = "Group1FooterXrTableRowCellCustomerCode"
        Me.Group1FooterXrTableRowCellCustomerCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCustomerCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCustomerCode.Visible = False
        '
        'Group1FooterXrTableRowCellDespatchStatusDescription
        '
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.DespatchStatusDescription", "")})
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.Name = "Group1FooterXrTableRowCellDespatchStatusDescription"
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.Text = "Group1FooterXrTableRowCellDespatchStatusDescription"
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellDespatchStatusDescription.Visible = False
        '
        'Group1FooterXrTableRowCellConsignmentNo
        '
        Me.Group1FooterXrTableRowCellConsignmentNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ConsignmentNo", "")})
        Me.Group1FooterXrTableRowCellConsignmentNo.Name = "Group1FooterXrTableRowCellConsignmentNo"
        Me.Group1FooterXrTableRowCellConsignmentNo.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellConsignmentNo.Text = "Group1FooterXrTableRowCellConsignmentNo"
        Me.Group1FooterXrTableRowCellConsignmentNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellConsignmentNo.Weight = 0.65R
        Me.Group1FooterXrTableRowCellConsignmentNo.Visible = False
        '
        'Group1FooterXrTableRowCellTruck
        '
        Me.Group1FooterXrTableRowCellTruck.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Truck", "")})
        Me.Group1FooterXrTableRowCellTruck.Name = "Group1FooterXrTableRowCellTruck"
        Me.Group1FooterXrTableRowCellTruck.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellTruck.Text = "Group1FooterXrTableRowCellTruck"
        Me.Group1FooterXrTableRowCellTruck.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellTruck.Weight = 0.65R
        Me.Group1FooterXrTableRowCellTruck.Visible = False
        '
        'Group1FooterXrTableRowCellDriver
        '
        Me.Group1FooterXrTableRowCellDriver.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Driver", "")})
        Me.Group1FooterXrTableRowCellDriver.Name = "Group1FooterXrTableRowCellDriver"
        Me.Group1FooterXrTableRowCellDriver.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellDriver.Text = "Group1FooterXrTableRowCellDriver"
        Me.Group1FooterXrTableRowCellDriver.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellDriver.Weight = 0.65R
        Me.Group1FooterXrTableRowCellDriver.Visible = False
        '
        'Group1FooterXrTableRowCellCareOf
        '
        Me.Group1FooterXrTableRowCellCareOf.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CareOf", "")})
        Me.Group1FooterXrTableRowCellCareOf.Name = "Group1FooterXrTableRowCellCareOf"
        Me.Group1FooterXrTableRowCellCareOf.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCareOf.Text = "Group1FooterXrTableRowCellCareOf"
        Me.Group1FooterXrTableRowCellCareOf.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCareOf.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCareOf.Visible = False
        '
        'Group1FooterXrTableRowCellStreetNumber
        '
        Me.Group1FooterXrTableRowCellStreetNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.StreetNumber", "")})
        Me.Group1FooterXrTableRowCellStreetNumber.Name = "Group1FooterXrTableRowCellStreetNumber"
        Me.Group1FooterXrTableRowCellStreetNumber.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellStreetNumber.Text = "Group1FooterXrTableRowCellStreetNumber"
        Me.Group1FooterXrTableRowCellStreetNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellStreetNumber.Weight = 0.65R
        Me.Group1FooterXrTableRowCellStreetNumber.Visible = False
        '
        'Group1FooterXrTableRowCellStreetRoad
        '
        Me.Group1FooterXrTableRowCellStreetRoad.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.StreetRoad", "")})
        Me.Group1FooterXrTableRowCellStreetRoad.Name = "Group1FooterXrTableRowCellStreetRoad"
        Me.Group1FooterXrTableRowCellStreetRoad.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellStreetRoad.Text = "Group1FooterXrTableRowCellStreetRoad"
        Me.Group1FooterXrTableRowCellStreetRoad.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellStreetRoad.Weight = 0.65R
        Me.Group1FooterXrTableRowCellStreetRoad.Visible = False
        '
        'Group1FooterXrTableRowCellSuburb
        '
        Me.Group1FooterXrTableRowCellSuburb.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Suburb", "")})
        Me.Group1FooterXrTableRowCellSuburb.Name = "Group1FooterXrTableRowCellSuburb"
        Me.Group1FooterXrTableRowCellSuburb.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellSuburb.Text = "Group1FooterXrTableRowCellSuburb"
        Me.Group1FooterXrTableRowCellSuburb.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellSuburb.Weight = 0.65R
        Me.Group1FooterXrTableRowCellSuburb.Visible = False
        '
        'Group1FooterXrTableRowCellCityTown
        '
        Me.Group1FooterXrTableRowCellCityTown.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CityTown", "")})
        Me.Group1FooterXrTableRowCellCityTown.Name = "Group1FooterXrTableRowCellCityTown"
        Me.Group1FooterXrTableRowCellCityTown.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCityTown.Text = "Group1FooterXrTableRowCellCityTown"
        Me.Group1FooterXrTableRowCellCityTown.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCityTown.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCityTown.Visible = False
        '
        'Group1FooterXrTableRowCellCountry
        '
        Me.Group1FooterXrTableRowCellCountry.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Country", "")})
        Me.Group1FooterXrTableRowCellCountry.Name = "Group1FooterXrTableRowCellCountry"
        Me.Group1FooterXrTableRowCellCountry.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCountry.Text = "Group1FooterXrTableRowCellCountry"
        Me.Group1FooterXrTableRowCellCountry.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCountry.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCountry.Visible = False
        '
        'Group1FooterXrTableRowCellPostalCode
        '
        Me.Group1FooterXrTableRowCellPostalCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PostalCode", "")})
        Me.Group1FooterXrTableRowCellPostalCode.Name = "Group1FooterXrTableRowCellPostalCode"
        Me.Group1FooterXrTableRowCellPostalCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPostalCode.Text = "Group1FooterXrTableRowCellPostalCode"
        Me.Group1FooterXrTableRowCellPostalCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellPostalCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPostalCode.Visible = False
        '
        'Group1FooterXrTableRowCellPobox
        '
        Me.Group1FooterXrTableRowCellPobox.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.POBOX", "")})
        Me.Group1FooterXrTableRowCellPobox.Name = "Group1FooterXrTableRowCellPobox"
        Me.Group1FooterXrTableRowCellPobox.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPobox.Text = "Group1FooterXrTableRowCellPobox"
        Me.Group1FooterXrTableRowCellPobox.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellPobox.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPobox.Visible = False
        '
        'Group1FooterXrTableRowCellPacks
        '
        Me.Group1FooterXrTableRowCellPacks.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Packs", "")})
        Me.Group1FooterXrTableRowCellPacks.Name = "Group1FooterXrTableRowCellPacks"
        Me.Group1FooterXrTableRowCellPacks.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPacks.Text = "Group1FooterXrTableRowCellPacks"
        Me.Group1FooterXrTableRowCellPacks.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellPacks.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPacks.Visible = False
        '
        'Group1FooterXrTableRowCellProductCode
        '
        Me.Group1FooterXrTableRowCellProductCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductCode", "")})
        Me.Group1FooterXrTableRowCellProductCode.Name = "Group1FooterXrTableRowCellProductCode"
        Me.Group1FooterXrTableRowCellProductCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductCode.Text = "Group1FooterXrTableRowCellProductCode"
        Me.Group1FooterXrTableRowCellProductCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductCode.Visible = False
        '
        'Group1FooterXrTableRowCellProductDescription
        '
        Me.Group1FooterXrTableRowCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductDescription", "")})
        Me.Group1FooterXrTableRowCellProductDescription.Name = "Group1FooterXrTableRowCellProductDescription"
        Me.Group1FooterXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductDescription.Text = "Group1FooterXrTableRowCellProductDescription"
        Me.Group1FooterXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductDescription.Visible = False
        '
        'Group1FooterXrTableRowCellFruitPerPack
        '
        Me.Group1FooterXrTableRowCellFruitPerPack.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.FruitPerPack", "")})
        Me.Group1FooterXrTableRowCellFruitPerPack.Name = "Group1FooterXrTableRowCellFruitPerPack"
        Me.Group1FooterXrTableRowCellFruitPerPack.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellFruitPerPack.Text = "Group1FooterXrTableRowCellFruitPerPack"
        Me.Group1FooterXrTableRowCellFruitPerPack.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellFruitPerPack.Weight = 0.65R
        Me.Group1FooterXrTableRowCellFruitPerPack.Visible = False
        '
        'Group1FooterXrTableRowCellWeight
        '
        Me.Group1FooterXrTableRowCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Weight", "")})
        Me.Group1FooterXrTableRowCellWeight.Name = "Group1FooterXrTableRowCellWeight"
        Me.Group1FooterXrTableRowCellWeight.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellWeight.Text = "Group1FooterXrTableRowCellWeight"
        Me.Group1FooterXrTableRowCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellWeight.Weight = 0.65R
        Me.Group1FooterXrTableRowCellWeight.Visible = False
        '
        'Group1FooterXrTableRowCellProduceCode
        '
        Me.Group1FooterXrTableRowCellProduceCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProduceCode", "")})
        Me.Group1FooterXrTableRowCellProduceCode.Name = "Group1FooterXrTableRowCellProduceCode"
        Me.Group1FooterXrTableRowCellProduceCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProduceCode.Text = "Group1FooterXrTableRowCellProduceCode"
        Me.Group1FooterXrTableRowCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProduceCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProduceCode.Visible = False
        '
        'Group1FooterXrTableRowCellProduceDescription
        '
        Me.Group1FooterXrTableRowCellProduceDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProduceDescription", "")})
        Me.Group1FooterXrTableRowCellProduceDescription.Name = "Group1FooterXrTableRowCellProduceDescription"
        Me.Group1FooterXrTableRowCellProduceDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProduceDescription.Text = "Group1FooterXrTableRowCellProduceDescription"
        Me.Group1FooterXrTableRowCellProduceDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProduceDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProduceDescription.Visible = False
        '
        'Group1FooterXrTableRowCellSize
        '
        Me.Group1FooterXrTableRowCellSize.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Size", "")})
        Me.Group1FooterXrTableRowCellSize.Name = "Group1FooterXrTableRowCellSize"
        Me.Group1FooterXrTableRowCellSize.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellSize.Text = "Group1FooterXrTableRowCellSize"
        Me.Group1FooterXrTableRowCellSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellSize.Weight = 0.65R
        Me.Group1FooterXrTableRowCellSize.Visible = False
        '
        'Group1FooterXrTableRowCellEstimatedArrivalDate
        '
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.EstimatedArrivalDate", "")})
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.Name = "Group1FooterXrTableRowCellEstimatedArrivalDate"
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.Text = "Group1FooterXrTableRowCellEstimatedArrivalDate"
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.Weight = 0.65R
        Me.Group1FooterXrTableRowCellEstimatedArrivalDate.Visible = False
        '
        'Group1FooterXrTableRowCellPrice
        '
        Me.Group1FooterXrTableRowCellPrice.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.Price", "")})
        Me.Group1FooterXrTableRowCellPrice.Name = "Group1FooterXrTableRowCellPrice"
        Me.Group1FooterXrTableRowCellPrice.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPrice.Text = "Group1FooterXrTableRowCellPrice"
        Me.Group1FooterXrTableRowCellPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellPrice.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPrice.Visible = False
        '
        'Group1FooterXrTableRowCellTransportCost
        '
        Me.Group1FooterXrTableRowCellTransportCost.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.TransportCost", "")})
        Me.Group1FooterXrTableRowCellTransportCost.Name = "Group1FooterXrTableRowCellTransportCost"
        Me.Group1FooterXrTableRowCellTransportCost.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellTransportCost.Text = "Group1FooterXrTableRowCellTransportCost"
        Me.Group1FooterXrTableRowCellTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellTransportCost.Weight = 0.65R
        Me.Group1FooterXrTableRowCellTransportCost.Visible = False
        '
        'Group1FooterXrTableRowCellPackDate
        '
        Me.Group1FooterXrTableRowCellPackDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PackDate", "")})
        Me.Group1FooterXrTableRowCellPackDate.Name = "Group1FooterXrTableRowCellPackDate"
        Me.Group1FooterXrTableRowCellPackDate.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPackDate.Text = "Group1FooterXrTableRowCellPackDate"
        Me.Group1FooterXrTableRowCellPackDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellPackDate.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPackDate.Visible = False
        '
        'Group1FooterXrTableRowCellProductGroupCode
        '
        Me.Group1FooterXrTableRowCellProductGroupCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductGroupCode", "")})
        Me.Group1FooterXrTableRowCellProductGroupCode.Name = "Group1FooterXrTableRowCellProductGroupCode"
        Me.Group1FooterXrTableRowCellProductGroupCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductGroupCode.Text = "Group1FooterXrTableRowCellProductGroupCode"
        Me.Group1FooterXrTableRowCellProductGroupCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductGroupCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductGroupCode.Visible = False
        '
        'Group1FooterXrTableRowCellProductGroupDescription
        '
        Me.Group1FooterXrTableRowCellProductGroupDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductGroupDescription", "")})
        Me.Group1FooterXrTableRowCellProductGroupDescription.Name = "Group1FooterXrTableRowCellProductGroupDescription"
        Me.Group1FooterXrTableRowCellProductGroupDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductGroupDescription.Text = "Group1FooterXrTableRowCellProductGroupDescription"
        Me.Group1FooterXrTableRowCellProductGroupDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductGroupDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductGroupDescription.Visible = False
        '
        'Group1FooterXrTableRowCellPalletSpaces
        '
        Me.Group1FooterXrTableRowCellPalletSpaces.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PalletSpaces", "")})
        Me.Group1FooterXrTableRowCellPalletSpaces.Name = "Group1FooterXrTableRowCellPalletSpaces"
        Me.Group1FooterXrTableRowCellPalletSpaces.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPalletSpaces.Text = "Group1FooterXrTableRowCellPalletSpaces"
        Me.Group1FooterXrTableRowCellPalletSpaces.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellPalletSpaces.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPalletSpaces.Visible = False
        '
        'Group1FooterXrTableRowCellVarietyCode
        '
        Me.Group1FooterXrTableRowCellVarietyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VarietyCode", "")})
        Me.Group1FooterXrTableRowCellVarietyCode.Name = "Group1FooterXrTableRowCellVarietyCode"
        Me.Group1FooterXrTableRowCellVarietyCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellVarietyCode.Text = "Group1FooterXrTableRowCellVarietyCode"
        Me.Group1FooterXrTableRowCellVarietyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellVarietyCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellVarietyCode.Visible = False
        '
        'Group1FooterXrTableRowCellVarietyDescription
        '
        Me.Group1FooterXrTableRowCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.VarietyDescription", "")})
        Me.Group1FooterXrTableRowCellVarietyDescription.Name = "Group1FooterXrTableRowCellVarietyDescription"
        Me.Group1FooterXrTableRowCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellVarietyDescription.Text = "Group1FooterXrTableRowCellVarietyDescription"
        Me.Group1FooterXrTableRowCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellVarietyDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellVarietyDescription.Visible = False
        '
        'Group1FooterXrTableRowCellGradeCode
        '
        Me.Group1FooterXrTableRowCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.GradeCode", "")})
        Me.Group1FooterXrTableRowCellGradeCode.Name = "Group1FooterXrTableRowCellGradeCode"
        Me.Group1FooterXrTableRowCellGradeCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellGradeCode.Text = "Group1FooterXrTableRowCellGradeCode"
        Me.Group1FooterXrTableRowCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellGradeCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellGradeCode.Visible = False
        '
        'Group1FooterXrTableRowCellGradeDescription
        '
        Me.Group1FooterXrTableRowCellGradeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.GradeDescription", "")})
        Me.Group1FooterXrTableRowCellGradeDescription.Name = "Group1FooterXrTableRowCellGradeDescription"
        Me.Group1FooterXrTableRowCellGradeDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellGradeDescription.Text = "Group1FooterXrTableRowCellGradeDescription"
        Me.Group1FooterXrTableRowCellGradeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellGradeDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellGradeDescription.Visible = False
        '
        'Group1FooterXrTableRowCellProductSizeCode
        '
        Me.Group1FooterXrTableRowCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductSizeCode", "")})
        Me.Group1FooterXrTableRowCellProductSizeCode.Name = "Group1FooterXrTableRowCellProductSizeCode"
        Me.Group1FooterXrTableRowCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductSizeCode.Text = "Group1FooterXrTableRowCellProductSizeCode"
        Me.Group1FooterXrTableRowCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductSizeCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductSizeCode.Visible = False
        '
        'Group1FooterXrTableRowCellProductSizeDescription
        '
        Me.Group1FooterXrTableRowCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ProductSizeDescription", "")})
        Me.Group1FooterXrTableRowCellProductSizeDescription.Name = "Group1FooterXrTableRowCellProductSizeDescription"
        Me.Group1FooterXrTableRowCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellProductSizeDescription.Text = "Group1FooterXrTableRowCellProductSizeDescription"
        Me.Group1FooterXrTableRowCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellProductSizeDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellProductSizeDescription.Visible = False
        '
        'Group1FooterXrTableRowCellHandlingUnitCode
        '
        Me.Group1FooterXrTableRowCellHandlingUnitCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.HandlingUnitCode", "")})
        Me.Group1FooterXrTableRowCellHandlingUnitCode.Name = "Group1FooterXrTableRowCellHandlingUnitCode"
        Me.Group1FooterXrTableRowCellHandlingUnitCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellHandlingUnitCode.Text = "Group1FooterXrTableRowCellHandlingUnitCode"
        Me.Group1FooterXrTableRowCellHandlingUnitCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellHandlingUnitCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellHandlingUnitCode.Visible = False
        '
        'Group1FooterXrTableRowCellHandlingUnitDescription
        '
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.HandlingUnitDescription", "")})
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.Name = "Group1FooterXrTableRowCellHandlingUnitDescription"
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.Text = "Group1FooterXrTableRowCellHandlingUnitDescription"
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.Weight = 0.65R
        Me.Group1FooterXrTableRowCellHandlingUnitDescription.Visible = False
        '
        'Group1FooterXrTableRowCellLabelProductText
        '
        Me.Group1FooterXrTableRowCellLabelProductText.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.LabelProductText", "")})
        Me.Group1FooterXrTableRowCellLabelProductText.Name = "Group1FooterXrTableRowCellLabelProductText"
        Me.Group1FooterXrTableRowCellLabelProductText.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellLabelProductText.Text = "Group1FooterXrTableRowCellLabelProductText"
        Me.Group1FooterXrTableRowCellLabelProductText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellLabelProductText.Weight = 0.65R
        Me.Group1FooterXrTableRowCellLabelProductText.Visible = False
        '
        'Group1FooterXrTableRowCellCurrencyCode
        '
        Me.Group1FooterXrTableRowCellCurrencyCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CurrencyCode", "")})
        Me.Group1FooterXrTableRowCellCurrencyCode.Name = "Group1FooterXrTableRowCellCurrencyCode"
        Me.Group1FooterXrTableRowCellCurrencyCode.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCurrencyCode.Text = "Group1FooterXrTableRowCellCurrencyCode"
        Me.Group1FooterXrTableRowCellCurrencyCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCurrencyCode.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCurrencyCode.Visible = False
        '
        'Group1FooterXrTableRowCellExchangeRate
        '
        Me.Group1FooterXrTableRowCellExchangeRate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.ExchangeRate", "")})
        Me.Group1FooterXrTableRowCellExchangeRate.Name = "Group1FooterXrTableRowCellExchangeRate"
        Me.Group1FooterXrTableRowCellExchangeRate.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellExchangeRate.Text = "Group1FooterXrTableRowCellExchangeRate"
        Me.Group1FooterXrTableRowCellExchangeRate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellExchangeRate.Weight = 0.65R
        Me.Group1FooterXrTableRowCellExchangeRate.Visible = False
        '
        'Group1FooterXrTableRowCellPriceDefaultCurrency
        '
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PriceDefaultCurrency", "")})
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.Name = "Group1FooterXrTableRowCellPriceDefaultCurrency"
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.Text = "Group1FooterXrTableRowCellPriceDefaultCurrency"
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPriceDefaultCurrency.Visible = False
        '
        'Group1FooterXrTableRowCellCustomOrderNumber
        '
        Me.Group1FooterXrTableRowCellCustomOrderNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.CustomOrderNumber", "")})
        Me.Group1FooterXrTableRowCellCustomOrderNumber.Name = "Group1FooterXrTableRowCellCustomOrderNumber"
        Me.Group1FooterXrTableRowCellCustomOrderNumber.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellCustomOrderNumber.Text = "Group1FooterXrTableRowCellCustomOrderNumber"
        Me.Group1FooterXrTableRowCellCustomOrderNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellCustomOrderNumber.Weight = 0.65R
        Me.Group1FooterXrTableRowCellCustomOrderNumber.Visible = False
        '
        'Group1FooterXrTableRowCellPalletNumber
        '
        Me.Group1FooterXrTableRowCellPalletNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InTransitReport.PalletNumber", "")})
        Me.Group1FooterXrTableRowCellPalletNumber.Name = "Group1FooterXrTableRowCellPalletNumber"
        Me.Group1FooterXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellPalletNumber.Text = "Group1FooterXrTableRowCellPalletNumber"
        Me.Group1FooterXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellPalletNumber.Weight = 0.65R
        Me.Group1FooterXrTableRowCellPalletNumber.Visible = False
        '
        'InTransitReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Group1Header, Me.Group1Footer})
        Me.Version = "10.2"
        Me.Controls.SetChildIndex(Me.Group1Header, 0)
        Me.Controls.SetChildIndex(Me.Group1Footer, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.InTransitReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
