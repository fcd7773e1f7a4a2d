<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackagingTransactionReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellTransactionDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAdjustedInUse = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellUser = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblTotalStock = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellTransactionDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellUser = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.PackagingTransactionReportDatasource1 = New DorleZa.Reporting.PackagingTransactionReportDataSource()
        Me.vw_PackagingTransactionReportTableAdapter = New DorleZa.Reporting.PackagingTransactionReportDataSourceTableAdapters.vw_PackagingTransactionReportTableAdapter()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PackagingTransactionReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 19.37501!
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 94.87498!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 82.45834!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(989.2086!, 8.0!)
        '
        'txtReportTitle
        '
        Me.txtReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(210.563!, 5.916659!)
        Me.txtReportTitle.SizeF = New System.Drawing.SizeF(566.4586!, 25.0!)
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 2.000046!)
        Me.XrLine2.SizeF = New System.Drawing.SizeF(989.2087!, 8.0!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(897.2087!, 14.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.LocationFloat = New DevExpress.Utils.PointFloat(875.7504!, 5.999994!)
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.LocationFloat = New DevExpress.Utils.PointFloat(169.9169!, 30.91669!)
        Me.txtReportCriteria.SizeF = New System.Drawing.SizeF(666.0!, 17.0!)
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'XrPictureBoxLogo
        '
        Me.XrPictureBoxLogo.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 5.999992!)
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(989.2086!, 18.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellTransactionDate, Me.DetailXrTableRowFieldCellAdjustedAvailableStock, Me.DetailXrTableRowFieldCellAdjustedInUse, Me.DetailXrTableRowFieldCellUser, Me.DetailXrTableRowFieldCellFacilityDescription, Me.DetailXrTableRowFieldCellPackagingMaterialCode, Me.DetailXrTableRowFieldCellPackagingMaterialDescription})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellTransactionDate
        '
        Me.DetailXrTableRowFieldCellTransactionDate.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Transaction Date]")})
        Me.DetailXrTableRowFieldCellTransactionDate.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellTransactionDate.Name = "DetailXrTableRowFieldCellTransactionDate"
        Me.DetailXrTableRowFieldCellTransactionDate.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellTransactionDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellTransactionDate.Text = "DetailXrTableRowFieldCellTransactionDate"
        Me.DetailXrTableRowFieldCellTransactionDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellTransactionDate.TextFormatString = "{0:dd/MM/yy}"
        Me.DetailXrTableRowFieldCellTransactionDate.Weight = 88.870808248409619R
        '
        'DetailXrTableRowFieldCellAdjustedAvailableStock
        '
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[User Name]")})
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.Name = "DetailXrTableRowFieldCellAdjustedAvailableStock"
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.TextFormatString = "{0:##,###,##0.00}"
        Me.DetailXrTableRowFieldCellAdjustedAvailableStock.Weight = 151.83352796278783R
        '
        'DetailXrTableRowFieldCellAdjustedInUse
        '
        Me.DetailXrTableRowFieldCellAdjustedInUse.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Facility Description]")})
        Me.DetailXrTableRowFieldCellAdjustedInUse.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellAdjustedInUse.Name = "DetailXrTableRowFieldCellAdjustedInUse"
        Me.DetailXrTableRowFieldCellAdjustedInUse.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellAdjustedInUse.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAdjustedInUse.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellAdjustedInUse.TextFormatString = "{0:##,###,##0.00}"
        Me.DetailXrTableRowFieldCellAdjustedInUse.Weight = 185.3271646313884R
        '
        'DetailXrTableRowFieldCellUser
        '
        Me.DetailXrTableRowFieldCellUser.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Adjusted Available Stock]")})
        Me.DetailXrTableRowFieldCellUser.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellUser.Name = "DetailXrTableRowFieldCellUser"
        Me.DetailXrTableRowFieldCellUser.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellUser.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellUser.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellUser.TextFormatString = "{0:##,###,##0.00}"
        Me.DetailXrTableRowFieldCellUser.Weight = 163.16691938708743R
        '
        'DetailXrTableRowFieldCellFacilityDescription
        '
        Me.DetailXrTableRowFieldCellFacilityDescription.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Adjusted In Use]")})
        Me.DetailXrTableRowFieldCellFacilityDescription.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellFacilityDescription.Name = "DetailXrTableRowFieldCellFacilityDescription"
        Me.DetailXrTableRowFieldCellFacilityDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellFacilityDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellFacilityDescription.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellFacilityDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellFacilityDescription.TextFormatString = "{0:##,###,##0.00}"
        Me.DetailXrTableRowFieldCellFacilityDescription.Weight = 134.48112214913047R
        '
        'DetailXrTableRowFieldCellPackagingMaterialCode
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Order Type Description]")})
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Name = "DetailXrTableRowFieldCellPackagingMaterialCode"
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialCode.Weight = 192.00230735886606R
        '
        'DetailXrTableRowFieldCellPackagingMaterialDescription
        '
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Reference]")})
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Name = "DetailXrTableRowFieldCellPackagingMaterialDescription"
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPackagingMaterialDescription.Weight = 128.16722446660495R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel8, Me.XrLabel9, Me.lblTotalStock, Me.XrLabel7, Me.XrLabel6, Me.XrLabel5, Me.XrLabel4, Me.XrLabel3, Me.XrLabel2, Me.XrLabel1, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("Packaging Material Code", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 97.66671!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrLabel8
        '
        Me.XrLabel8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Current Available Stock]")})
        Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(888.5418!, 10.00001!)
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(121.4582!, 20.0!)
        Me.XrLabel8.StylePriority.UseFont = False
        Me.XrLabel8.TextFormatString = "{0:##,###,##0.00}"
        '
        'XrLabel9
        '
        Me.XrLabel9.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Current In Use]")})
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(888.5418!, 30.00002!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(121.4582!, 20.0!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.TextFormatString = "{0:##,###,##0.00}"
        '
        'lblTotalStock
        '
        Me.lblTotalStock.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalStock.LocationFloat = New DevExpress.Utils.PointFloat(888.5418!, 50.00003!)
        Me.lblTotalStock.Name = "lblTotalStock"
        Me.lblTotalStock.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTotalStock.SizeF = New System.Drawing.SizeF(121.4582!, 20.0!)
        Me.lblTotalStock.StylePriority.UseFont = False
        '
        'XrLabel7
        '
        Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(706.5898!, 50.00003!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(181.9518!, 20.0!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.StylePriority.UsePadding = False
        Me.XrLabel7.StylePriority.UseTextAlignment = False
        Me.XrLabel7.Text = "Total Stock:"
        Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel6
        '
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(706.5898!, 30.00002!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(181.9518!, 20.0!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UsePadding = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "Current In Use:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(706.5898!, 10.00001!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(181.9519!, 20.0!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.StylePriority.UsePadding = False
        Me.XrLabel5.StylePriority.UseTextAlignment = False
        Me.XrLabel5.Text = "Current Available Stock:"
        Me.XrLabel5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel4
        '
        Me.XrLabel4.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Supplier Description]")})
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(69.45852!, 30.00002!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(481.9169!, 40.00002!)
        Me.XrLabel4.StylePriority.UseFont = False
        '
        'XrLabel3
        '
        Me.XrLabel3.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Packaging Material Description]")})
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(132.0!, 10.00001!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(275.6252!, 20.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 30.00002!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(61.45833!, 20.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UsePadding = False
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Supplier:"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 10.00001!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 4, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(124.0!, 20.0!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UsePadding = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Packaging Material:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupHeader1LabelTable0.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 73.5417!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(989.2089!, 23.5!)
        Me.GroupHeader1LabelTable0.StylePriority.UseBackColor = False
        Me.GroupHeader1LabelTable0.StylePriority.UseBorders = False
        Me.GroupHeader1LabelTable0.StylePriority.UseFont = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellTransactionDate, Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock, Me.GroupHeader1XrTableRowLabelCellAdjustedInUse, Me.GroupHeader1XrTableRowLabelCellUser, Me.GroupHeader1XrTableRowLabelCellFacilityDescription, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode, Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellTransactionDate
        '
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Name = "GroupHeader1XrTableRowLabelCellTransactionDate"
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Text = "Date"
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Weight = 88.8708051695927R
        '
        'GroupHeader1XrTableRowLabelCellAdjustedAvailableStock
        '
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.Name = "GroupHeader1XrTableRowLabelCellAdjustedAvailableStock"
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.Text = "User"
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellAdjustedAvailableStock.Weight = 151.833509771646R
        '
        'GroupHeader1XrTableRowLabelCellAdjustedInUse
        '
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.Name = "GroupHeader1XrTableRowLabelCellAdjustedInUse"
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.Text = "Facility"
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellAdjustedInUse.Weight = 185.32720377663162R
        '
        'GroupHeader1XrTableRowLabelCellUser
        '
        Me.GroupHeader1XrTableRowLabelCellUser.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellUser.Name = "GroupHeader1XrTableRowLabelCellUser"
        Me.GroupHeader1XrTableRowLabelCellUser.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellUser.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellUser.Text = "Adj. Available Stock"
        Me.GroupHeader1XrTableRowLabelCellUser.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.GroupHeader1XrTableRowLabelCellUser.Weight = 163.1668556380621R
        '
        'GroupHeader1XrTableRowLabelCellFacilityDescription
        '
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Name = "GroupHeader1XrTableRowLabelCellFacilityDescription"
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Text = "Adj. In Use"
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.GroupHeader1XrTableRowLabelCellFacilityDescription.Weight = 134.48111280055565R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialCode
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialCode"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Text = "Order Type"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialCode.Weight = 192.00266341030556R
        '
        'GroupHeader1XrTableRowLabelCellPackagingMaterialDescription
        '
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Font = New System.Drawing.Font("Tahoma", 8.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Name = "GroupHeader1XrTableRowLabelCellPackagingMaterialDescription"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Text = "Reference"
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellPackagingMaterialDescription.Weight = 128.16711890466536R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3})
        Me.GroupFooter1.GroupUnion = DevExpress.XtraReports.UI.GroupFooterUnion.WithLastDetail
        Me.GroupFooter1.HeightF = 13.62495!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 4.9167!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(989.2089!, 2.0!)
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'PackagingTransactionReportDatasource1
        '
        Me.PackagingTransactionReportDatasource1.DataSetName = "PackagingTransactionReportDatasource"
        Me.PackagingTransactionReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_PackagingTransactionReportTableAdapter
        '
        Me.vw_PackagingTransactionReportTableAdapter.ClearBeforeFill = True
        '
        'PackagingTransactionReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.DataMember = "vw_PackagingTransactionReport"
        Me.DataSource = Me.PackagingTransactionReportDatasource1
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(47, 43, 25, 25)
        Me.PageHeight = 850
        Me.PageWidth = 1100
        Me.PaperKind = System.Drawing.Printing.PaperKind.Letter
        Me.Version = "22.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PackagingTransactionReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents PackagingTransactionReportDatasource1 As PackagingTransactionReportDataSource
    Friend WithEvents vw_PackagingTransactionReportTableAdapter As PackagingTransactionReportDataSourceTableAdapters.vw_PackagingTransactionReportTableAdapter

    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellTransactionDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAdjustedAvailableStock As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAdjustedInUse As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellUser As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPackagingMaterialDescription As DevExpress.XtraReports.UI.XRTableCell

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellTransactionDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAdjustedAvailableStock As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAdjustedInUse As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellUser As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellPackagingMaterialDescription As DevExpress.XtraReports.UI.XRTableCell


    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotalStock As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
End Class
