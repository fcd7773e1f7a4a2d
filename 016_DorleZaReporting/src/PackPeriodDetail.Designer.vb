<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PackPeriodDetail
    Inherits Torvovia.Reporting.BaseReportLandscape

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary3 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary4 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary5 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.PackPeriodSummayDatasource1 = New DorleZa.Reporting.PackPeriodSummayDataSource()
        Me.vw_PackPeriodSummaryTableAdapter = New DorleZa.Reporting.PackPeriodSummayDataSourceTableAdapters.vw_PackPeriodSummaryTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellStartDateTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellAverageSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellSupplierCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellTippedBins = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellTrays = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellMmCountMin = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellMmCountMax = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellAverageSize = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.XrTableTotals = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.txtExportAverageSizeTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.txtExportTrayPerBinTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.txtExportPackPecentageTotal = New DevExpress.XtraReports.UI.XRTableCell()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        CType(Me.PackPeriodSummayDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTableTotals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 18.0!
        Me.Detail.KeepTogether = True
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("SupplierCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1LabelTable0})
        Me.PageHeader.HeightF = 137.5833!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.GroupHeader1LabelTable0, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtVersion, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportCriteria, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrPictureBoxLogo, 0)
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
        'PackPeriodSummayDatasource1
        '
        Me.PackPeriodSummayDatasource1.DataSetName = "PackPeriodSummayDatasource"
        Me.PackPeriodSummayDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_PackPeriodSummaryTableAdapter
        '
        Me.vw_PackPeriodSummaryTableAdapter.ClearBeforeFill = True
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.Dpi = 100.0!
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(6.999952!, 0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(763.6322!, 18.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellSupplierCode, Me.DetailXrTableRowFieldCellSupplierDescription, Me.XrTableCell7, Me.DetailXrTableRowFieldCellStartDateTime, Me.XrTableCell9, Me.XrTableCell11, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellProductSizeCode, Me.DetailXrTableRowFieldCellProductSizeDescription, Me.DetailXrTableRowFieldCellAverageSize, Me.DetailXrTableRowFieldCellVarietyDescription})
        Me.DetailFieldTable0Row.Dpi = 100.0!
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0R
        '
        'DetailXrTableRowFieldCellSupplierCode
        '
        Me.DetailXrTableRowFieldCellSupplierCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.SupplierCode")})
        Me.DetailXrTableRowFieldCellSupplierCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellSupplierCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellSupplierCode.Name = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierCode.Text = "DetailXrTableRowFieldCellSupplierCode"
        Me.DetailXrTableRowFieldCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierCode.Weight = 219.06064143208903R
        '
        'DetailXrTableRowFieldCellSupplierDescription
        '
        Me.DetailXrTableRowFieldCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.SupplierDescription")})
        Me.DetailXrTableRowFieldCellSupplierDescription.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellSupplierDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellSupplierDescription.Name = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierDescription.Text = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierDescription.Weight = 659.1184525479978R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.PackrunCode")})
        Me.XrTableCell7.Dpi = 100.0!
        Me.XrTableCell7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell7.Weight = 224.61528669925238R
        '
        'DetailXrTableRowFieldCellStartDateTime
        '
        Me.DetailXrTableRowFieldCellStartDateTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.TippedBins", "{0:#,#}")})
        Me.DetailXrTableRowFieldCellStartDateTime.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellStartDateTime.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellStartDateTime.Name = "DetailXrTableRowFieldCellStartDateTime"
        Me.DetailXrTableRowFieldCellStartDateTime.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellStartDateTime.StylePriority.UseTextAlignment = False
        XrSummary1.FormatString = "{0:#,#}"
        Me.DetailXrTableRowFieldCellStartDateTime.Summary = XrSummary1
        Me.DetailXrTableRowFieldCellStartDateTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellStartDateTime.Weight = 205.0267034469653R
        '
        'XrTableCell9
        '
        Me.XrTableCell9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.HarvestDate", "{0:d/MM/yyyy}")})
        Me.XrTableCell9.Dpi = 100.0!
        Me.XrTableCell9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell9.Weight = 255.55992707927638R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.StartDateTime", "{0:d/MM/yyyy}")})
        Me.XrTableCell11.Dpi = 100.0!
        Me.XrTableCell11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.StylePriority.UseFont = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell11.Weight = 258.88197040975865R
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.Trays", "{0:#,#}")})
        Me.DetailXrTableRowFieldCellGradeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellGradeCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        XrSummary2.FormatString = "{0:#,#}"
        Me.DetailXrTableRowFieldCellGradeCode.Summary = XrSummary2
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 227.60860073479557R
        '
        'DetailXrTableRowFieldCellProductSizeCode
        '
        Me.DetailXrTableRowFieldCellProductSizeCode.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.ExportTrays", "{0:#,#}")})
        Me.DetailXrTableRowFieldCellProductSizeCode.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProductSizeCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellProductSizeCode.Name = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellProductSizeCode.Weight = 223.00432957160865R
        '
        'DetailXrTableRowFieldCellProductSizeDescription
        '
        Me.DetailXrTableRowFieldCellProductSizeDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.AverageSize", "{0:n1}")})
        Me.DetailXrTableRowFieldCellProductSizeDescription.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellProductSizeDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellProductSizeDescription.Name = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellProductSizeDescription.Weight = 215.7739689216456R
        '
        'DetailXrTableRowFieldCellAverageSize
        '
        Me.DetailXrTableRowFieldCellAverageSize.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.ExportTraysPerBin", "{0:n1}")})
        Me.DetailXrTableRowFieldCellAverageSize.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellAverageSize.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellAverageSize.Name = "DetailXrTableRowFieldCellAverageSize"
        Me.DetailXrTableRowFieldCellAverageSize.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellAverageSize.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAverageSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellAverageSize.Weight = 319.45091661411965R
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.ExportPackPercentage", "{0:n1}")})
        Me.DetailXrTableRowFieldCellVarietyDescription.Dpi = 100.0!
        Me.DetailXrTableRowFieldCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 241.1843554684586R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.HeightF = 0.0!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = CType(0, DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.Dpi = 100.0!
        Me.GroupHeader1LabelTable0.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(6.999891!, 101.5833!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(763.6323!, 33.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseBorders = False
        Me.GroupHeader1LabelTable0.StylePriority.UseFont = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellSupplierCode, Me.GroupHeader1XrTableRowLabelCellSupplierDescription, Me.XrTableCell6, Me.GroupHeader1XrTableRowLabelCellTippedBins, Me.XrTableCell8, Me.XrTableCell10, Me.GroupHeader1XrTableRowLabelCellTrays, Me.GroupHeader1XrTableRowLabelCellMmCountMin, Me.GroupHeader1XrTableRowLabelCellMmCountMax, Me.GroupHeader1XrTableRowLabelCellAverageSize, Me.GroupHeader1XrTableRowLabelCellVarietyDescription})
        Me.GroupHeader1LabelTable0Row.Dpi = 100.0!
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.StylePriority.UseBorders = False
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'GroupHeader1XrTableRowLabelCellSupplierCode
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Name = "GroupHeader1XrTableRowLabelCellSupplierCode"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Text = "Grower"
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierCode.Weight = 219.0604517168423R
        '
        'GroupHeader1XrTableRowLabelCellSupplierDescription
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Name = "GroupHeader1XrTableRowLabelCellSupplierDescription"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Text = "Grower Name"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Weight = 659.1182541820667R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell6.Dpi = 100.0!
        Me.XrTableCell6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseBorders = False
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "Packrun"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell6.Weight = 224.61478620517454R
        '
        'GroupHeader1XrTableRowLabelCellTippedBins
        '
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Name = "GroupHeader1XrTableRowLabelCellTippedBins"
        Me.GroupHeader1XrTableRowLabelCellTippedBins.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellTippedBins.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellTippedBins.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Text = "Bins"
        Me.GroupHeader1XrTableRowLabelCellTippedBins.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellTippedBins.Weight = 205.0276805145755R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell8.Dpi = 100.0!
        Me.XrTableCell8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.StylePriority.UseBorders = False
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Pick Date"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell8.Weight = 255.56054402540943R
        '
        'XrTableCell10
        '
        Me.XrTableCell10.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell10.Dpi = 100.0!
        Me.XrTableCell10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell10.Name = "XrTableCell10"
        Me.XrTableCell10.StylePriority.UseBorders = False
        Me.XrTableCell10.StylePriority.UseFont = False
        Me.XrTableCell10.StylePriority.UseTextAlignment = False
        Me.XrTableCell10.Text = "Pack Date"
        Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell10.Weight = 258.8817255888085R
        '
        'GroupHeader1XrTableRowLabelCellTrays
        '
        Me.GroupHeader1XrTableRowLabelCellTrays.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellTrays.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellTrays.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellTrays.Name = "GroupHeader1XrTableRowLabelCellTrays"
        Me.GroupHeader1XrTableRowLabelCellTrays.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellTrays.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellTrays.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTrays.Text = "Total Trays"
        Me.GroupHeader1XrTableRowLabelCellTrays.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellTrays.Weight = 227.6084908157943R
        '
        'GroupHeader1XrTableRowLabelCellMmCountMin
        '
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Name = "GroupHeader1XrTableRowLabelCellMmCountMin"
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Text = "Export Trays"
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellMmCountMin.Weight = 223.00518922594443R
        '
        'GroupHeader1XrTableRowLabelCellMmCountMax
        '
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Name = "GroupHeader1XrTableRowLabelCellMmCountMax"
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Text = "Export Avg Size"
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellMmCountMax.Weight = 215.77276098088407R
        '
        'GroupHeader1XrTableRowLabelCellAverageSize
        '
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Name = "GroupHeader1XrTableRowLabelCellAverageSize"
        Me.GroupHeader1XrTableRowLabelCellAverageSize.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellAverageSize.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellAverageSize.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Text = "Export Trays per Bin"
        Me.GroupHeader1XrTableRowLabelCellAverageSize.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellAverageSize.Weight = 319.45068195738037R
        '
        'GroupHeader1XrTableRowLabelCellVarietyDescription
        '
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Dpi = 100.0!
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Name = "GroupHeader1XrTableRowLabelCellVarietyDescription"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Text = "Export Pack %"
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellVarietyDescription.Weight = 241.18507788828546R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.HeightF = 0!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.Dpi = 100.0!
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'XrTableTotals
        '
        Me.XrTableTotals.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableTotals.Dpi = 100.0!
        Me.XrTableTotals.LocationFloat = New DevExpress.Utils.PointFloat(6.999952!, 5.166658!)
        Me.XrTableTotals.Name = "XrTableTotals"
        Me.XrTableTotals.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTableTotals.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTableTotals.SizeF = New System.Drawing.SizeF(763.6323!, 24.0!)
        Me.XrTableTotals.StylePriority.UseBorders = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell3, Me.XrTableCell12, Me.XrTableCell13, Me.XrTableCell4, Me.XrTableCell5, Me.txtExportAverageSizeTotal, Me.txtExportTrayPerBinTotal, Me.txtExportPackPecentageTotal})
        Me.XrTableRow1.Dpi = 100.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Dpi = 100.0!
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Totals:"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell1.Weight = 264.81484666865595R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Dpi = 100.0!
        Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell2.Weight = 837.9785444272255R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.TippedBins")})
        Me.XrTableCell3.Dpi = 100.0!
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        XrSummary3.FormatString = "{0:#,#}"
        XrSummary3.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrTableCell3.Summary = XrSummary3
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell3.Weight = 205.0276930304231R
        '
        'XrTableCell12
        '
        Me.XrTableCell12.Dpi = 100.0!
        Me.XrTableCell12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell12.Name = "XrTableCell12"
        Me.XrTableCell12.StylePriority.UseFont = False
        Me.XrTableCell12.StylePriority.UseTextAlignment = False
        Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell12.Weight = 255.56017080078945R
        '
        'XrTableCell13
        '
        Me.XrTableCell13.Dpi = 100.0!
        Me.XrTableCell13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell13.Name = "XrTableCell13"
        Me.XrTableCell13.StylePriority.UseFont = False
        Me.XrTableCell13.StylePriority.UseTextAlignment = False
        Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell13.Weight = 217.286872016815R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.Trays")})
        Me.XrTableCell4.Dpi = 100.0!
        Me.XrTableCell4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        XrSummary4.FormatString = "{0:#,#}"
        XrSummary4.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrTableCell4.Summary = XrSummary4
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell4.Weight = 269.20357571212R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_PackPeriodSummary.ExportTrays")})
        Me.XrTableCell5.Dpi = 100.0!
        Me.XrTableCell5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        XrSummary5.FormatString = "{0:#,#}"
        XrSummary5.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
        Me.XrTableCell5.Summary = XrSummary5
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell5.Weight = 223.00420926571482R
        '
        'txtExportAverageSizeTotal
        '
        Me.txtExportAverageSizeTotal.Dpi = 100.0!
        Me.txtExportAverageSizeTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExportAverageSizeTotal.Name = "txtExportAverageSizeTotal"
        Me.txtExportAverageSizeTotal.StylePriority.UseFont = False
        Me.txtExportAverageSizeTotal.StylePriority.UseTextAlignment = False
        Me.txtExportAverageSizeTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtExportAverageSizeTotal.Weight = 215.7737252001325R
        '
        'txtExportTrayPerBinTotal
        '
        Me.txtExportTrayPerBinTotal.Dpi = 100.0!
        Me.txtExportTrayPerBinTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExportTrayPerBinTotal.Name = "txtExportTrayPerBinTotal"
        Me.txtExportTrayPerBinTotal.StylePriority.UseFont = False
        Me.txtExportTrayPerBinTotal.StylePriority.UseTextAlignment = False
        Me.txtExportTrayPerBinTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtExportTrayPerBinTotal.Weight = 319.4509166141197R
        '
        'txtExportPackPecentageTotal
        '
        Me.txtExportPackPecentageTotal.Dpi = 100.0!
        Me.txtExportPackPecentageTotal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExportPackPecentageTotal.Name = "txtExportPackPecentageTotal"
        Me.txtExportPackPecentageTotal.StylePriority.UseFont = False
        Me.txtExportPackPecentageTotal.StylePriority.UseTextAlignment = False
        Me.txtExportPackPecentageTotal.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.txtExportPackPecentageTotal.Weight = 241.18484291148474R
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTableTotals})
        Me.ReportFooter.Dpi = 100.0!
        Me.ReportFooter.HeightF = 34.375!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'PackPeriodDetail
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.ReportFooter})
        Me.DataMember = "vw_PackPeriodSummary"
        Me.DataSource = Me.PackPeriodSummayDatasource1
        Me.Version = "16.2"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.PackPeriodSummayDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTableTotals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents PackPeriodSummayDatasource1 As PackPeriodSummayDataSource
    Friend WithEvents vw_PackPeriodSummaryTableAdapter As PackPeriodSummayDataSourceTableAdapters.vw_PackPeriodSummaryTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellStartDateTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAverageSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellTippedBins As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellTrays As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellMmCountMin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellMmCountMax As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAverageSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableTotals As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtExportAverageSizeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtExportTrayPerBinTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtExportPackPecentageTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
End Class
