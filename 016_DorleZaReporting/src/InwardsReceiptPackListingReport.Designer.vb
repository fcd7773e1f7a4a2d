<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InwardsReceiptPackListingReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim xrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim xrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellInwardsReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPackNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPackStatus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProduct = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSupplierModule = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.Group1XrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1XrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPackNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPackStatus = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellWeight = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProduct = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSupplierModule = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.InwardsReceiptPackListingReportDataSource1 = New DorleZa.Reporting.InwardsReceiptPackListingReportDataSource()
        Me.Vw_InwardsReceiptPackListingReportTableAdapter = New DorleZa.Reporting.InwardsReceiptPackListingReportDataSourceTableAdapters.vw_InwardsReceiptPackListingReportTableAdapter()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InwardsReceiptPackListingReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
        Me.Detail.HeightF = 18.0!
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 100.6667!
        Me.PageHeader.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        Me.txtDateandPrinted.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'DetailXrTable
        '
        Me.DetailXrTable.Dpi = 100.0!
        Me.DetailXrTable.LocationFloat = New DevExpress.Utils.PointFloat(7.999929!, 0.0!)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.SizeF = New System.Drawing.SizeF(1092.0!, 17.0!)
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellInwardsReceiptNumber, Me.DetailXrTableRowCellSupplierCode, Me.DetailXrTableRowCellPackNumber, Me.DetailXrTableRowCellPalletNumber, Me.DetailXrTableRowCellPackStatus, Me.DetailXrTableRowCellWeight, Me.DetailXrTableRowCellReceiptedDate, Me.DetailXrTableRowCellProduct, Me.DetailXrTableRowCellSupplierModule, Me.XrTableCell4})
        Me.DetailXrTableRow.Dpi = 100.0!
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellInwardsReceiptNumber
        '
        Me.DetailXrTableRowCellInwardsReceiptNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.InwardsReceiptNumber")})
        Me.DetailXrTableRowCellInwardsReceiptNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellInwardsReceiptNumber.Name = "DetailXrTableRowCellInwardsReceiptNumber"
        Me.DetailXrTableRowCellInwardsReceiptNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellInwardsReceiptNumber.Text = "DetailXrTableRowCellInwardsReceiptNumber"
        Me.DetailXrTableRowCellInwardsReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellInwardsReceiptNumber.Weight = 0.68365380914549617R
        '
        'DetailXrTableRowCellSupplierCode
        '
        Me.DetailXrTableRowCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.ReceiptedDate", "{0:d/MM/yyyy}")})
        Me.DetailXrTableRowCellSupplierCode.Dpi = 100.0!
        Me.DetailXrTableRowCellSupplierCode.Name = "DetailXrTableRowCellSupplierCode"
        Me.DetailXrTableRowCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellSupplierCode.Weight = 0.62825127961066618R
        '
        'DetailXrTableRowCellPackNumber
        '
        Me.DetailXrTableRowCellPackNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.DestinationFacility")})
        Me.DetailXrTableRowCellPackNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellPackNumber.Name = "DetailXrTableRowCellPackNumber"
        Me.DetailXrTableRowCellPackNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPackNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPackNumber.Weight = 0.71653282230890519R
        '
        'DetailXrTableRowCellPalletNumber
        '
        Me.DetailXrTableRowCellPalletNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.SupplierCode")})
        Me.DetailXrTableRowCellPalletNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellPalletNumber.Name = "DetailXrTableRowCellPalletNumber"
        Me.DetailXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPalletNumber.Weight = 0.38518988531347698R
        '
        'DetailXrTableRowCellPackStatus
        '
        Me.DetailXrTableRowCellPackStatus.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.SupplierModule")})
        Me.DetailXrTableRowCellPackStatus.Dpi = 100.0!
        Me.DetailXrTableRowCellPackStatus.Name = "DetailXrTableRowCellPackStatus"
        Me.DetailXrTableRowCellPackStatus.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPackStatus.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellPackStatus.Weight = 0.34711676374726528R
        '
        'DetailXrTableRowCellWeight
        '
        Me.DetailXrTableRowCellWeight.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.PackNumber", "{0:##,###,##0.00}")})
        Me.DetailXrTableRowCellWeight.Dpi = 100.0!
        Me.DetailXrTableRowCellWeight.Name = "DetailXrTableRowCellWeight"
        Me.DetailXrTableRowCellWeight.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellWeight.Weight = 0.60029280558773695R
        '
        'DetailXrTableRowCellReceiptedDate
        '
        Me.DetailXrTableRowCellReceiptedDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.Product", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellReceiptedDate.Dpi = 100.0!
        Me.DetailXrTableRowCellReceiptedDate.Name = "DetailXrTableRowCellReceiptedDate"
        Me.DetailXrTableRowCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellReceiptedDate.Weight = 1.1017338398611359R
        '
        'DetailXrTableRowCellProduct
        '
        Me.DetailXrTableRowCellProduct.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.PalletNumber")})
        Me.DetailXrTableRowCellProduct.Dpi = 100.0!
        Me.DetailXrTableRowCellProduct.Name = "DetailXrTableRowCellProduct"
        Me.DetailXrTableRowCellProduct.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProduct.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellProduct.Weight = 0.59243786605216609R
        '
        'DetailXrTableRowCellSupplierModule
        '
        Me.DetailXrTableRowCellSupplierModule.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.PackStatus")})
        Me.DetailXrTableRowCellSupplierModule.Dpi = 100.0!
        Me.DetailXrTableRowCellSupplierModule.Name = "DetailXrTableRowCellSupplierModule"
        Me.DetailXrTableRowCellSupplierModule.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSupplierModule.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellSupplierModule.Weight = 0.49801939708962852R
        '
        'Group1Header
        '
        Me.Group1Header.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1XrTable, Me.Group1HeaderXrTable, Me.Group1HeaderXrLine})
        Me.Group1Header.Dpi = 100.0!
        Me.Group1Header.HeightF = 66.0!
        Me.Group1Header.KeepTogether = True
        Me.Group1Header.Name = "Group1Header"
        '
        'Group1XrTable
        '
        Me.Group1XrTable.Dpi = 100.0!
        Me.Group1XrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.Group1XrTable.Name = "Group1XrTable"
        Me.Group1XrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1XrTableRow})
        Me.Group1XrTable.SizeF = New System.Drawing.SizeF(1092.0!, 17.0!)
        '
        'Group1XrTableRow
        '
        Me.Group1XrTableRow.Dpi = 100.0!
        Me.Group1XrTableRow.Name = "Group1XrTableRow"
        Me.Group1XrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1XrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1XrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTable
        '
        Me.Group1HeaderXrTable.Dpi = 100.0!
        Me.Group1HeaderXrTable.LocationFloat = New DevExpress.Utils.PointFloat(7.999929!, 20.00001!)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.SizeF = New System.Drawing.SizeF(1091.0!, 34.0!)
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellInwardsReceiptNumber, Me.Group1HeaderXrTableRowCellSupplierCode, Me.Group1HeaderXrTableRowCellPackNumber, Me.Group1HeaderXrTableRowCellPalletNumber, Me.Group1HeaderXrTableRowCellPackStatus, Me.Group1HeaderXrTableRowCellWeight, Me.Group1HeaderXrTableRowCellReceiptedDate, Me.Group1HeaderXrTableRowCellProduct, Me.Group1HeaderXrTableRowCellSupplierModule, Me.XrTableCell3})
        Me.Group1HeaderXrTableRow.Dpi = 100.0!
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1HeaderXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellInwardsReceiptNumber
        '
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Name = "Group1HeaderXrTableRowCellInwardsReceiptNumber"
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Text = "Inwards Receipt Number"
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Weight = 0.64R
        '
        'Group1HeaderXrTableRowCellSupplierCode
        '
        Me.Group1HeaderXrTableRowCellSupplierCode.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellSupplierCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSupplierCode.Name = "Group1HeaderXrTableRowCellSupplierCode"
        Me.Group1HeaderXrTableRowCellSupplierCode.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSupplierCode.Text = "Receipted Date"
        Me.Group1HeaderXrTableRowCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellSupplierCode.Weight = 0.58813313516761901R
        '
        'Group1HeaderXrTableRowCellPackNumber
        '
        Me.Group1HeaderXrTableRowCellPackNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPackNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPackNumber.Name = "Group1HeaderXrTableRowCellPackNumber"
        Me.Group1HeaderXrTableRowCellPackNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPackNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPackNumber.Text = "Receipted Facility"
        Me.Group1HeaderXrTableRowCellPackNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPackNumber.Weight = 0.6707787709452031R
        '
        'Group1HeaderXrTableRowCellPalletNumber
        '
        Me.Group1HeaderXrTableRowCellPalletNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPalletNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPalletNumber.Name = "Group1HeaderXrTableRowCellPalletNumber"
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPalletNumber.Text = "Supplier"
        Me.Group1HeaderXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPalletNumber.Weight = 0.3605941990599809R
        '
        'Group1HeaderXrTableRowCellPackStatus
        '
        Me.Group1HeaderXrTableRowCellPackStatus.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPackStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPackStatus.Name = "Group1HeaderXrTableRowCellPackStatus"
        Me.Group1HeaderXrTableRowCellPackStatus.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPackStatus.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPackStatus.Text = "Module"
        Me.Group1HeaderXrTableRowCellPackStatus.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPackStatus.Weight = 0.3249510750323028R
        '
        'Group1HeaderXrTableRowCellWeight
        '
        Me.Group1HeaderXrTableRowCellWeight.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellWeight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellWeight.Name = "Group1HeaderXrTableRowCellWeight"
        Me.Group1HeaderXrTableRowCellWeight.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellWeight.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellWeight.Text = "Pack Number"
        Me.Group1HeaderXrTableRowCellWeight.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellWeight.Weight = 0.5619620647141252R
        '
        'Group1HeaderXrTableRowCellReceiptedDate
        '
        Me.Group1HeaderXrTableRowCellReceiptedDate.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellReceiptedDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellReceiptedDate.Name = "Group1HeaderXrTableRowCellReceiptedDate"
        Me.Group1HeaderXrTableRowCellReceiptedDate.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellReceiptedDate.Text = "Product"
        Me.Group1HeaderXrTableRowCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellReceiptedDate.Weight = 1.0313829662972869R
        '
        'Group1HeaderXrTableRowCellProduct
        '
        Me.Group1HeaderXrTableRowCellProduct.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProduct.Name = "Group1HeaderXrTableRowCellProduct"
        Me.Group1HeaderXrTableRowCellProduct.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProduct.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProduct.Text = "Pallet Number"
        Me.Group1HeaderXrTableRowCellProduct.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellProduct.Weight = 0.5546085395382924R
        '
        'Group1HeaderXrTableRowCellSupplierModule
        '
        Me.Group1HeaderXrTableRowCellSupplierModule.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellSupplierModule.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSupplierModule.Name = "Group1HeaderXrTableRowCellSupplierModule"
        Me.Group1HeaderXrTableRowCellSupplierModule.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSupplierModule.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSupplierModule.Text = "Pack Status"
        Me.Group1HeaderXrTableRowCellSupplierModule.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellSupplierModule.Weight = 0.4662175874015973R
        '
        'Group1HeaderXrLine
        '
        Me.Group1HeaderXrLine.Dpi = 100.0!
        Me.Group1HeaderXrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 58.0!)
        Me.Group1HeaderXrLine.Name = "Group1HeaderXrLine"
        Me.Group1HeaderXrLine.SizeF = New System.Drawing.SizeF(1091.0!, 8.0!)
        '
        'Group1Footer
        '
        Me.Group1Footer.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1, Me.Group1FooterXrLine})
        Me.Group1Footer.Dpi = 100.0!
        Me.Group1Footer.HeightF = 46.58334!
        Me.Group1Footer.Name = "Group1Footer"
        '
        'XrTable1
        '
        Me.XrTable1.Dpi = 100.0!
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(857.3331!, 10.00001!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(242.6667!, 34.0!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell8, Me.XrTableCell9})
        Me.XrTableRow1.Dpi = 100.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Dpi = 100.0!
        Me.XrTableCell8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Packs Total"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell8.Weight = 0.65R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.PackNumber")})
        Me.XrTableCell9.Dpi = 100.0!
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        xrSummary1.Func = DevExpress.XtraReports.UI.SummaryFunc.Count
        xrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell9.Summary = xrSummary1
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell9.Weight = 0.65R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2})
        Me.XrTableRow2.Dpi = 100.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 100.0!
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Weight"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell1.Weight = 0.65R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.Weight")})
        Me.XrTableCell2.Dpi = 100.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        xrSummary2.FormatString = "{0:#.00}"
        xrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell2.Summary = xrSummary2
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell2.Weight = 0.65R
        '
        'Group1FooterXrLine
        '
        Me.Group1FooterXrLine.Dpi = 100.0!
        Me.Group1FooterXrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.Group1FooterXrLine.Name = "Group1FooterXrLine"
        Me.Group1FooterXrLine.SizeF = New System.Drawing.SizeF(1091.0!, 8.0!)
        '
        'InwardsReceiptPackListingReportDataSource1
        '
        Me.InwardsReceiptPackListingReportDataSource1.DataSetName = "InwardsReceiptPackListingReportDataSource"
        Me.InwardsReceiptPackListingReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_InwardsReceiptPackListingReportTableAdapter
        '
        Me.Vw_InwardsReceiptPackListingReportTableAdapter.ClearBeforeFill = True
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Dpi = 100.0!
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Weight"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 0.32291027909136399R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_InwardsReceiptPackListingReport.Weight")})
        Me.XrTableCell4.Dpi = 100.0!
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell4.Weight = 0.35034334453330849R
        '
        'InwardsReceiptPackListingReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.Group1Footer, Me.Group1Header, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.DataAdapter = Me.Vw_InwardsReceiptPackListingReportTableAdapter
        Me.DataMember = "vw_InwardsReceiptPackListingReport"
        Me.DataSource = Me.InwardsReceiptPackListingReportDataSource1
        Me.Version = "16.2"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.Group1Header, 0)
        Me.Controls.SetChildIndex(Me.Group1Footer, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InwardsReceiptPackListingReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowCellInwardsReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellPackNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellPackStatus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellProduct As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellSupplierModule As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1Header As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents Group1XrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1XrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1Footer As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents Group1HeaderXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1HeaderXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1HeaderXrTableRowCellInwardsReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellPackNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellPackStatus As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellProduct As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSupplierModule As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents Group1FooterXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents InwardsReceiptPackListingReportDataSource1 As DorleZa.Reporting.InwardsReceiptPackListingReportDataSource
    Friend WithEvents Vw_InwardsReceiptPackListingReportTableAdapter As DorleZa.Reporting.InwardsReceiptPackListingReportDataSourceTableAdapters.vw_InwardsReceiptPackListingReportTableAdapter
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
End Class
