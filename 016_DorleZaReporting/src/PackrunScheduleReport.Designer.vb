<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackrunScheduleReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Friend WithEvents PackrunScheduleReportDatasource1 As PackrunScheduleReportDataSource
    Friend WithEvents vw_PackrunScheduleReportTableAdapter As PackrunScheduleReportDataSourceTableAdapters.vw_PackrunScheduleReportTableAdapter
    Friend WithEvents DetailXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellTippedQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowCellRegradePackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1Header As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents Group1Footer As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents Group1HeaderXrTable As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents Group1HeaderXrTableRow As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents Group1HeaderXrTableRowCellPackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellTippedQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellRegradePackrunCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PackrunScheduleReportDatasource1 = New DorleZa.Reporting.PackrunScheduleReportDataSource()
        Me.vw_PackrunScheduleReportTableAdapter = New DorleZa.Reporting.PackrunScheduleReportDataSourceTableAdapters.vw_PackrunScheduleReportTableAdapter()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellTippedQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellRegradePackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellPackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellTippedQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellRegradePackrunCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
        CType(Me.PackrunScheduleReportDatasource1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.DetailXrTable,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.XrTable1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Group1HeaderXrTable,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailXrTable})
        Me.Detail.HeightF = 27.79166!
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 92.45832!
        Me.PageHeader.StylePriority.UseFont = false
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = false
        Me.txtReportTitle.StylePriority.UseTextAlignment = false
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.StylePriority.UseFont = false
        Me.XrPageInfo1.StylePriority.UseTextAlignment = false
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = false
        '
        'txtVersion
        '
        Me.txtVersion.StylePriority.UseFont = false
        Me.txtVersion.StylePriority.UseTextAlignment = false
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.StylePriority.UseFont = false
        '
        'PackrunScheduleReportDatasource1
        '
        Me.PackrunScheduleReportDatasource1.DataSetName = "PackrunScheduleReportDatasource"
        Me.PackrunScheduleReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_PackrunScheduleReportTableAdapter
        '
        Me.vw_PackrunScheduleReportTableAdapter.ClearBeforeFill = true
        '
        'DetailXrTable
        '
        Me.DetailXrTable.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.DetailXrTable.LocationFloat = New DevExpress.Utils.PointFloat(7.999929!, 0!)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.SizeF = New System.Drawing.SizeF(1091.714!, 27.79166!)
        Me.DetailXrTable.StylePriority.UseFont = false
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellPackrunCode, Me.DetailXrTableRowCellSupplierDescription, Me.DetailXrTableRowCellTippedQuantity, Me.DetailXrTableRowCellStartDateTime, Me.DetailXrTableRowCellSupplierCode, Me.DetailXrTableRowCellRegradePackrunCode})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100!)
        Me.DetailXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100!)
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellPackrunCode
        '
        Me.DetailXrTableRowCellPackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.PackrunCode")})
        Me.DetailXrTableRowCellPackrunCode.Name = "DetailXrTableRowCellPackrunCode"
        Me.DetailXrTableRowCellPackrunCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellPackrunCode.Text = "DetailXrTableRowCellPackrunCode"
        Me.DetailXrTableRowCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellPackrunCode.Weight = 0.49968163576728897R
        '
        'DetailXrTableRowCellSupplierDescription
        '
        Me.DetailXrTableRowCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.SupplierDescription")})
        Me.DetailXrTableRowCellSupplierDescription.Name = "DetailXrTableRowCellSupplierDescription"
        Me.DetailXrTableRowCellSupplierDescription.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellSupplierDescription.Text = "DetailXrTableRowCellSupplierDescription"
        Me.DetailXrTableRowCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellSupplierDescription.Weight = 1.345635845514514R
        '
        'DetailXrTableRowCellTippedQuantity
        '
        Me.DetailXrTableRowCellTippedQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.TippedQuantity")})
        Me.DetailXrTableRowCellTippedQuantity.Name = "DetailXrTableRowCellTippedQuantity"
        Me.DetailXrTableRowCellTippedQuantity.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellTippedQuantity.Text = "DetailXrTableRowCellTippedQuantity"
        Me.DetailXrTableRowCellTippedQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellTippedQuantity.Weight = 0.6369588503798654R
        '
        'DetailXrTableRowCellStartDateTime
        '
        Me.DetailXrTableRowCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.Dates", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellStartDateTime.Name = "DetailXrTableRowCellStartDateTime"
        Me.DetailXrTableRowCellStartDateTime.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellStartDateTime.Weight = 0.5069179656725133R
        '
        'DetailXrTableRowCellSupplierCode
        '
        Me.DetailXrTableRowCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.SupplierCode")})
        Me.DetailXrTableRowCellSupplierCode.Name = "DetailXrTableRowCellSupplierCode"
        Me.DetailXrTableRowCellSupplierCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellSupplierCode.Text = "DetailXrTableRowCellSupplierCode"
        Me.DetailXrTableRowCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellSupplierCode.Weight = 0.5685304154936257R
        '
        'DetailXrTableRowCellRegradePackrunCode
        '
        Me.DetailXrTableRowCellRegradePackrunCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.RegradePackrunCode")})
        Me.DetailXrTableRowCellRegradePackrunCode.Name = "DetailXrTableRowCellRegradePackrunCode"
        Me.DetailXrTableRowCellRegradePackrunCode.StylePriority.UseTextAlignment = false
        Me.DetailXrTableRowCellRegradePackrunCode.Text = "DetailXrTableRowCellRegradePackrunCode"
        Me.DetailXrTableRowCellRegradePackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.DetailXrTableRowCellRegradePackrunCode.Weight = 0.5361591015026873R
        '
        'Group1Header
        '
        Me.Group1Header.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1, Me.Group1HeaderXrTable})
        Me.Group1Header.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("ProduceDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Group1Header.GroupUnion = DevExpress.XtraReports.UI.GroupUnion.WholePage
        Me.Group1Header.HeightF = 68.91666!
        Me.Group1Header.KeepTogether = true
        Me.Group1Header.Name = "Group1Header"
        '
        'XrTable1
        '
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(6.999969!, 0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(537.5417!, 34!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100!)
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackrunScheduleReport.ProduceDescription")})
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = false
        Me.XrTableCell1.StylePriority.UseTextAlignment = false
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell1.Weight = 0.64R
        '
        'Group1HeaderXrTable
        '
        Me.Group1HeaderXrTable.Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom,DevExpress.XtraPrinting.BorderSide)
        Me.Group1HeaderXrTable.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTable.LocationFloat = New DevExpress.Utils.PointFloat(7.000097!, 34.91666!)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.SizeF = New System.Drawing.SizeF(1093.0!, 34!)
        Me.Group1HeaderXrTable.StylePriority.UseBorders = false
        Me.Group1HeaderXrTable.StylePriority.UseFont = false
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellPackrunCode, Me.Group1HeaderXrTableRowCellSupplierDescription, Me.Group1HeaderXrTableRowCellTippedQuantity, Me.Group1HeaderXrTableRowCellStartDateTime, Me.Group1HeaderXrTableRowCellSupplierCode, Me.Group1HeaderXrTableRowCellRegradePackrunCode})
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100!)
        Me.Group1HeaderXrTableRow.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100!)
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellPackrunCode
        '
        Me.Group1HeaderXrTableRowCellPackrunCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellPackrunCode.Name = "Group1HeaderXrTableRowCellPackrunCode"
        Me.Group1HeaderXrTableRowCellPackrunCode.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellPackrunCode.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellPackrunCode.Text = "Packrun Code"
        Me.Group1HeaderXrTableRowCellPackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellPackrunCode.Weight = 0.49529743749656374R
        '
        'Group1HeaderXrTableRowCellSupplierDescription
        '
        Me.Group1HeaderXrTableRowCellSupplierDescription.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellSupplierDescription.Name = "Group1HeaderXrTableRowCellSupplierDescription"
        Me.Group1HeaderXrTableRowCellSupplierDescription.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellSupplierDescription.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellSupplierDescription.Text = "Supplier Description"
        Me.Group1HeaderXrTableRowCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellSupplierDescription.Weight = 1.3238942872126904R
        '
        'Group1HeaderXrTableRowCellTippedQuantity
        '
        Me.Group1HeaderXrTableRowCellTippedQuantity.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellTippedQuantity.Name = "Group1HeaderXrTableRowCellTippedQuantity"
        Me.Group1HeaderXrTableRowCellTippedQuantity.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellTippedQuantity.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellTippedQuantity.Text = "Tippable Bins"
        Me.Group1HeaderXrTableRowCellTippedQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellTippedQuantity.Weight = 0.6266688621849651R
        '
        'Group1HeaderXrTableRowCellStartDateTime
        '
        Me.Group1HeaderXrTableRowCellStartDateTime.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellStartDateTime.Name = "Group1HeaderXrTableRowCellStartDateTime"
        Me.Group1HeaderXrTableRowCellStartDateTime.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellStartDateTime.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellStartDateTime.Text = "Dates"
        Me.Group1HeaderXrTableRowCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellStartDateTime.Weight = 0.4987280617784213R
        '
        'Group1HeaderXrTableRowCellSupplierCode
        '
        Me.Group1HeaderXrTableRowCellSupplierCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellSupplierCode.Name = "Group1HeaderXrTableRowCellSupplierCode"
        Me.Group1HeaderXrTableRowCellSupplierCode.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellSupplierCode.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellSupplierCode.Text = "Supplier Code"
        Me.Group1HeaderXrTableRowCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellSupplierCode.Weight = 0.5593451243040582R
        '
        'Group1HeaderXrTableRowCellRegradePackrunCode
        '
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.Name = "Group1HeaderXrTableRowCellRegradePackrunCode"
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.StylePriority.UseFont = false
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.StylePriority.UseTextAlignment = false
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.Text = "Regrade Code"
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.Group1HeaderXrTableRowCellRegradePackrunCode.Weight = 0.5285504901890227R
        '
        'Group1Footer
        '
        Me.Group1Footer.HeightF = 28.83333!
        Me.Group1Footer.Name = "Group1Footer"
        '
        'PackrunScheduleReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.Group1Footer, Me.Group1Header, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "19.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.Group1Header, 0)
        Me.Controls.SetChildIndex(Me.Group1Footer, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PackrunScheduleReportDatasource1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DetailXrTable,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.XrTable1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Group1HeaderXrTable,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me,System.ComponentModel.ISupportInitialize).EndInit

End Sub

End Class
