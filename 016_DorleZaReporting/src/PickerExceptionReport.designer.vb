Imports Torvovia.Reporting
Imports Torvovia.Interfaces
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PickerExceptionReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellPackNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellInwardsReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellPalletStatusDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.Group1XrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1XrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellPackNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellProductDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellReceiptedDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellPalletStatusDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.PickerExceptionReportDatasource1 = New DorleZa.Reporting.PickerExceptionReportDataSource()
        Me.Vw_PickerExceptionReportTableAdapter = New DorleZa.Reporting.PickerExceptionReportDataSourceTableAdapters.vw_PickerExceptionReportTableAdapter()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PickerExceptionReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
        Me.Detail.HeightF = 18.0!
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 59.0!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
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
        'DetailXrTable
        '
        Me.DetailXrTable.Dpi = 100.0!
        Me.DetailXrTable.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.SizeF = New System.Drawing.SizeF(786.9999!, 17.0!)
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellPackNumber, Me.DetailXrTableRowCellPalletNumber, Me.DetailXrTableRowCellSupplierDescription, Me.DetailXrTableRowCellProductDescription, Me.DetailXrTableRowCellInwardsReceiptNumber, Me.DetailXrTableRowCellReceiptedDate, Me.DetailXrTableRowCellPalletStatusDescription})
        Me.DetailXrTableRow.Dpi = 100.0!
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellPackNumber
        '
        Me.DetailXrTableRowCellPackNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.PackNumber")})
        Me.DetailXrTableRowCellPackNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellPackNumber.Name = "DetailXrTableRowCellPackNumber"
        Me.DetailXrTableRowCellPackNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPackNumber.Text = "DetailXrTableRowCellPackNumber"
        Me.DetailXrTableRowCellPackNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellPackNumber.Weight = 0.57773201998773561R
        '
        'DetailXrTableRowCellPalletNumber
        '
        Me.DetailXrTableRowCellPalletNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.PalletNumber")})
        Me.DetailXrTableRowCellPalletNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellPalletNumber.Name = "DetailXrTableRowCellPalletNumber"
        Me.DetailXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPalletNumber.Text = "DetailXrTableRowCellPalletNumber"
        Me.DetailXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellPalletNumber.Weight = 0.62591064392327502R
        '
        'DetailXrTableRowCellSupplierDescription
        '
        Me.DetailXrTableRowCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.SupplierDescription")})
        Me.DetailXrTableRowCellSupplierDescription.Dpi = 100.0!
        Me.DetailXrTableRowCellSupplierDescription.Name = "DetailXrTableRowCellSupplierDescription"
        Me.DetailXrTableRowCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSupplierDescription.Text = "DetailXrTableRowCellSupplierDescription"
        Me.DetailXrTableRowCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellSupplierDescription.Weight = 0.80658061600841371R
        '
        'DetailXrTableRowCellProductDescription
        '
        Me.DetailXrTableRowCellProductDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.ProductDescription")})
        Me.DetailXrTableRowCellProductDescription.Dpi = 100.0!
        Me.DetailXrTableRowCellProductDescription.Name = "DetailXrTableRowCellProductDescription"
        Me.DetailXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellProductDescription.Text = "DetailXrTableRowCellProductDescription"
        Me.DetailXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellProductDescription.Weight = 0.75238023749735058R
        '
        'DetailXrTableRowCellInwardsReceiptNumber
        '
        Me.DetailXrTableRowCellInwardsReceiptNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.InwardsReceiptNumber")})
        Me.DetailXrTableRowCellInwardsReceiptNumber.Dpi = 100.0!
        Me.DetailXrTableRowCellInwardsReceiptNumber.Name = "DetailXrTableRowCellInwardsReceiptNumber"
        Me.DetailXrTableRowCellInwardsReceiptNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellInwardsReceiptNumber.Text = "DetailXrTableRowCellInwardsReceiptNumber"
        Me.DetailXrTableRowCellInwardsReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.DetailXrTableRowCellInwardsReceiptNumber.Weight = 0.63193292780626222R
        '
        'DetailXrTableRowCellReceiptedDate
        '
        Me.DetailXrTableRowCellReceiptedDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.ReceiptedDate", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellReceiptedDate.Dpi = 100.0!
        Me.DetailXrTableRowCellReceiptedDate.Name = "DetailXrTableRowCellReceiptedDate"
        Me.DetailXrTableRowCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellReceiptedDate.Text = "DetailXrTableRowCellReceiptedDate"
        Me.DetailXrTableRowCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellReceiptedDate.Weight = 0.60784326296685022R
        '
        'DetailXrTableRowCellPalletStatusDescription
        '
        Me.DetailXrTableRowCellPalletStatusDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PickerExceptionReport.PalletStatusDescription")})
        Me.DetailXrTableRowCellPalletStatusDescription.Dpi = 100.0!
        Me.DetailXrTableRowCellPalletStatusDescription.Name = "DetailXrTableRowCellPalletStatusDescription"
        Me.DetailXrTableRowCellPalletStatusDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellPalletStatusDescription.Text = "DetailXrTableRowCellPalletStatusDescription"
        Me.DetailXrTableRowCellPalletStatusDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellPalletStatusDescription.Weight = 0.54762029181011283R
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
        Me.Group1XrTable.SizeF = New System.Drawing.SizeF(575.0!, 17.0!)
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
        Me.Group1HeaderXrTable.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 20.00001!)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.SizeF = New System.Drawing.SizeF(786.9999!, 34.0!)
        Me.Group1HeaderXrTable.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTable.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellPackNumber, Me.Group1HeaderXrTableRowCellPalletNumber, Me.Group1HeaderXrTableRowCellSupplierDescription, Me.Group1HeaderXrTableRowCellProductDescription, Me.Group1HeaderXrTableRowCellInwardsReceiptNumber, Me.Group1HeaderXrTableRowCellReceiptedDate, Me.Group1HeaderXrTableRowCellPalletStatusDescription})
        Me.Group1HeaderXrTableRow.Dpi = 100.0!
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.Group1HeaderXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellPackNumber
        '
        Me.Group1HeaderXrTableRowCellPackNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPackNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPackNumber.Name = "Group1HeaderXrTableRowCellPackNumber"
        Me.Group1HeaderXrTableRowCellPackNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPackNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPackNumber.Text = "Pack Number"
        Me.Group1HeaderXrTableRowCellPackNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPackNumber.Weight = 0.5688437482041354R
        '
        'Group1HeaderXrTableRowCellPalletNumber
        '
        Me.Group1HeaderXrTableRowCellPalletNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPalletNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPalletNumber.Name = "Group1HeaderXrTableRowCellPalletNumber"
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPalletNumber.Text = "Pallet Number"
        Me.Group1HeaderXrTableRowCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPalletNumber.Weight = 0.61628133626209052R
        '
        'Group1HeaderXrTableRowCellSupplierDescription
        '
        Me.Group1HeaderXrTableRowCellSupplierDescription.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellSupplierDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSupplierDescription.Name = "Group1HeaderXrTableRowCellSupplierDescription"
        Me.Group1HeaderXrTableRowCellSupplierDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSupplierDescription.Text = "Supplier Description"
        Me.Group1HeaderXrTableRowCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellSupplierDescription.Weight = 0.794171640024082R
        '
        'Group1HeaderXrTableRowCellProductDescription
        '
        Me.Group1HeaderXrTableRowCellProductDescription.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellProductDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellProductDescription.Name = "Group1HeaderXrTableRowCellProductDescription"
        Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellProductDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellProductDescription.Text = "Product Description"
        Me.Group1HeaderXrTableRowCellProductDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellProductDescription.Weight = 0.74080511349011222R
        '
        'Group1HeaderXrTableRowCellInwardsReceiptNumber
        '
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Name = "Group1HeaderXrTableRowCellInwardsReceiptNumber"
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Text = "Inwards Receipt Number"
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.Group1HeaderXrTableRowCellInwardsReceiptNumber.Weight = 0.62221105648451267R
        '
        'Group1HeaderXrTableRowCellReceiptedDate
        '
        Me.Group1HeaderXrTableRowCellReceiptedDate.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellReceiptedDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellReceiptedDate.Name = "Group1HeaderXrTableRowCellReceiptedDate"
        Me.Group1HeaderXrTableRowCellReceiptedDate.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellReceiptedDate.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellReceiptedDate.Text = "Receipted Date"
        Me.Group1HeaderXrTableRowCellReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellReceiptedDate.Weight = 0.59849182815197553R
        '
        'Group1HeaderXrTableRowCellPalletStatusDescription
        '
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.Dpi = 100.0!
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.Name = "Group1HeaderXrTableRowCellPalletStatusDescription"
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.Text = "Pallet Status Description"
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPalletStatusDescription.Weight = 0.53919527738309154R
        '
        'Group1HeaderXrLine
        '
        Me.Group1HeaderXrLine.Dpi = 100.0!
        Me.Group1HeaderXrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 58.0!)
        Me.Group1HeaderXrLine.Name = "Group1HeaderXrLine"
        Me.Group1HeaderXrLine.SizeF = New System.Drawing.SizeF(767.0!, 8.0!)
        '
        'Group1Footer
        '
        Me.Group1Footer.Dpi = 100.0!
        Me.Group1Footer.HeightF = 0.0!
        Me.Group1Footer.Name = "Group1Footer"
        '
        'PickerExceptionReportDatasource1
        '
        Me.PickerExceptionReportDatasource1.DataSetName = "PickerExceptionReportDatasource"
        Me.PickerExceptionReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_PickerExceptionReportTableAdapter
        '
        Me.Vw_PickerExceptionReportTableAdapter.ClearBeforeFill = True
        '
        'PickerExceptionReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.Group1Footer, Me.Group1Header, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.DataAdapter = Me.Vw_PickerExceptionReportTableAdapter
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
        CType(Me.PickerExceptionReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents PickerExceptionReportDatasource1 As PickerExceptionReportDataSource
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowCellPackNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellInwardsReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellPalletStatusDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1Header As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents Group1XrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1XrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1Footer As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents Group1HeaderXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1HeaderXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1HeaderXrTableRowCellPackNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellInwardsReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellReceiptedDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellPalletStatusDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents Vw_PickerExceptionReportTableAdapter As PickerExceptionReportDataSourceTableAdapters.vw_PickerExceptionReportTableAdapter

End Class
