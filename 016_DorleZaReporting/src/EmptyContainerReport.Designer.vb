<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmptyContainerReport
    Inherits Torvovia.Reporting.BaseReportLandscape

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.DetailXrTableRowFieldCellTransactionDate = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellEmptyContainerDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellIssued = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellReturnedEmpty = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellProductIn = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellAdjustments = New DevExpress.XtraReports.UI.XRTableCell
        Me.DetailXrTableRowFieldCellReceiptNumber = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.GroupHeader1XrTableRowLabelCellTransactionDate = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellIssued = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellProductIn = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupHeader1XrTableRowLabelCellAdjustments = New DevExpress.XtraReports.UI.XRTableCell
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell
        Me.EmptyContainerReportDatasource1 = New DorleZa.Reporting.EmptyContainerReportDataSource
        Me.vw_EmptyContainerDetailedTransactionReportTableAdapter = New DorleZa.Reporting.EmptyContainerReportDataSourceTableAdapters.vw_EmptyContainerDetailedTransactionReportTableAdapter
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptyContainerReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 18.0!
        Me.Detail.KeepTogether = True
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
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(7.0!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(1031.125!, 18.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.DetailXrTableRowFieldCellTransactionDate, Me.DetailXrTableRowFieldCellSupplierDescription, Me.DetailXrTableRowFieldCellEmptyContainerDescription, Me.DetailXrTableRowFieldCellIssued, Me.DetailXrTableRowFieldCellReturnedEmpty, Me.DetailXrTableRowFieldCellProductIn, Me.DetailXrTableRowFieldCellAdjustments, Me.DetailXrTableRowFieldCellReceiptNumber})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.0
        '
        'DetailXrTableRowFieldCellTransactionDate
        '
        Me.DetailXrTableRowFieldCellTransactionDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.TransactionDate", "{0:d/MM/yyyy}")})
        Me.DetailXrTableRowFieldCellTransactionDate.Name = "DetailXrTableRowFieldCellTransactionDate"
        Me.DetailXrTableRowFieldCellTransactionDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellTransactionDate.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellTransactionDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellTransactionDate.Text = "DetailXrTableRowFieldCellTransactionDate"
        Me.DetailXrTableRowFieldCellTransactionDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellTransactionDate.Weight = 25.485823221936666
        '
        'DetailXrTableRowFieldCellSupplierDescription
        '
        Me.DetailXrTableRowFieldCellSupplierDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Receipt Number")})
        Me.DetailXrTableRowFieldCellSupplierDescription.Name = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellSupplierDescription.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellSupplierDescription.Text = "DetailXrTableRowFieldCellSupplierDescription"
        Me.DetailXrTableRowFieldCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellSupplierDescription.Weight = 21.393901955798704
        '
        'DetailXrTableRowFieldCellEmptyContainerDescription
        '
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.SupplierDescription")})
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.Name = "DetailXrTableRowFieldCellEmptyContainerDescription"
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.Text = "DetailXrTableRowFieldCellEmptyContainerDescription"
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellEmptyContainerDescription.Weight = 67.63406292780405
        '
        'DetailXrTableRowFieldCellIssued
        '
        Me.DetailXrTableRowFieldCellIssued.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.EmptyContainerDescription")})
        Me.DetailXrTableRowFieldCellIssued.Name = "DetailXrTableRowFieldCellIssued"
        Me.DetailXrTableRowFieldCellIssued.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellIssued.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellIssued.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellIssued.Text = "DetailXrTableRowFieldCellIssued"
        Me.DetailXrTableRowFieldCellIssued.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellIssued.Weight = 26.576697108231862
        '
        'DetailXrTableRowFieldCellReturnedEmpty
        '
        Me.DetailXrTableRowFieldCellReturnedEmpty.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Issued")})
        Me.DetailXrTableRowFieldCellReturnedEmpty.Name = "DetailXrTableRowFieldCellReturnedEmpty"
        Me.DetailXrTableRowFieldCellReturnedEmpty.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellReturnedEmpty.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellReturnedEmpty.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReturnedEmpty.Text = "DetailXrTableRowFieldCellReturnedEmpty"
        Me.DetailXrTableRowFieldCellReturnedEmpty.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellReturnedEmpty.Weight = 24.9166250062599
        '
        'DetailXrTableRowFieldCellProductIn
        '
        Me.DetailXrTableRowFieldCellProductIn.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Returned Empty")})
        Me.DetailXrTableRowFieldCellProductIn.Name = "DetailXrTableRowFieldCellProductIn"
        Me.DetailXrTableRowFieldCellProductIn.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellProductIn.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellProductIn.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductIn.Text = "DetailXrTableRowFieldCellProductIn"
        Me.DetailXrTableRowFieldCellProductIn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellProductIn.Weight = 27.87008266480651
        '
        'DetailXrTableRowFieldCellAdjustments
        '
        Me.DetailXrTableRowFieldCellAdjustments.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Product In")})
        Me.DetailXrTableRowFieldCellAdjustments.Name = "DetailXrTableRowFieldCellAdjustments"
        Me.DetailXrTableRowFieldCellAdjustments.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellAdjustments.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellAdjustments.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellAdjustments.Text = "DetailXrTableRowFieldCellAdjustments"
        Me.DetailXrTableRowFieldCellAdjustments.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellAdjustments.Weight = 24.111099290975623
        '
        'DetailXrTableRowFieldCellReceiptNumber
        '
        Me.DetailXrTableRowFieldCellReceiptNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Adjustments")})
        Me.DetailXrTableRowFieldCellReceiptNumber.Name = "DetailXrTableRowFieldCellReceiptNumber"
        Me.DetailXrTableRowFieldCellReceiptNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.DetailXrTableRowFieldCellReceiptNumber.StylePriority.UsePadding = False
        Me.DetailXrTableRowFieldCellReceiptNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellReceiptNumber.Text = "DetailXrTableRowFieldCellReceiptNumber"
        Me.DetailXrTableRowFieldCellReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellReceiptNumber.Weight = 25.722142205245234
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 44.29169!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.BackColor = System.Drawing.Color.LightGray
        Me.GroupHeader1LabelTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
                    Or DevExpress.XtraPrinting.BorderSide.Right) _
                    Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(7.0!, 0.0!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 5, 5, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(1031.125!, 37.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseBackColor = False
        Me.GroupHeader1LabelTable0.StylePriority.UsePadding = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.GroupHeader1XrTableRowLabelCellTransactionDate, Me.XrTableCell1, Me.GroupHeader1XrTableRowLabelCellSupplierDescription, Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription, Me.GroupHeader1XrTableRowLabelCellIssued, Me.GroupHeader1XrTableRowLabelCellReturnedEmpty, Me.GroupHeader1XrTableRowLabelCellProductIn, Me.GroupHeader1XrTableRowLabelCellAdjustments})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0
        '
        'GroupHeader1XrTableRowLabelCellTransactionDate
        '
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Multiline = True
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Name = "GroupHeader1XrTableRowLabelCellTransactionDate"
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Text = "Transaction" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Date"
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellTransactionDate.Weight = 25.062803654111203
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Receipt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Number"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell1.Weight = 21.03882622097314
        '
        'GroupHeader1XrTableRowLabelCellSupplierDescription
        '
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Name = "GroupHeader1XrTableRowLabelCellSupplierDescription"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Text = "Supplier"
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellSupplierDescription.Weight = 66.51147816858929
        '
        'GroupHeader1XrTableRowLabelCellEmptyContainerDescription
        '
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Multiline = True
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Name = "GroupHeader1XrTableRowLabelCellEmptyContainerDescription"
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Text = "Bin " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Type"
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.GroupHeader1XrTableRowLabelCellEmptyContainerDescription.Weight = 26.135567735353675
        '
        'GroupHeader1XrTableRowLabelCellIssued
        '
        Me.GroupHeader1XrTableRowLabelCellIssued.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellIssued.Multiline = True
        Me.GroupHeader1XrTableRowLabelCellIssued.Name = "GroupHeader1XrTableRowLabelCellIssued"
        Me.GroupHeader1XrTableRowLabelCellIssued.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellIssued.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellIssued.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellIssued.Text = "Empty " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Issued"
        Me.GroupHeader1XrTableRowLabelCellIssued.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellIssued.Weight = 24.50307721635829
        '
        'GroupHeader1XrTableRowLabelCellReturnedEmpty
        '
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Multiline = True
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Name = "GroupHeader1XrTableRowLabelCellReturnedEmpty"
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Text = "Empty" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Returned"
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellReturnedEmpty.Weight = 27.40749902538542
        '
        'GroupHeader1XrTableRowLabelCellProductIn
        '
        Me.GroupHeader1XrTableRowLabelCellProductIn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellProductIn.Multiline = True
        Me.GroupHeader1XrTableRowLabelCellProductIn.Name = "GroupHeader1XrTableRowLabelCellProductIn"
        Me.GroupHeader1XrTableRowLabelCellProductIn.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellProductIn.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellProductIn.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProductIn.Text = "Product" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " In"
        Me.GroupHeader1XrTableRowLabelCellProductIn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.GroupHeader1XrTableRowLabelCellProductIn.Weight = 23.710907411566083
        '
        'GroupHeader1XrTableRowLabelCellAdjustments
        '
        Me.GroupHeader1XrTableRowLabelCellAdjustments.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHeader1XrTableRowLabelCellAdjustments.Name = "GroupHeader1XrTableRowLabelCellAdjustments"
        Me.GroupHeader1XrTableRowLabelCellAdjustments.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellAdjustments.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellAdjustments.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellAdjustments.Text = "Adjustments"
        Me.GroupHeader1XrTableRowLabelCellAdjustments.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.GroupHeader1XrTableRowLabelCellAdjustments.Weight = 25.295195676252327
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupFooter1FieldTable0})
        Me.GroupFooter1.HeightF = 22.0!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.SizeF = New System.Drawing.SizeF(1092.0!, 18.0!)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(1092.0!, 8.0!)
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Reference"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell2.Weight = 21.704196947175635
        '
        'XrTableCell3
        '
        Me.XrTableCell3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_EmptyContainerDetailedTransactionReport.Reference")})
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 1, 1, 100.0!)
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "XrTableCell3"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.XrTableCell3.Weight = 22.070518086083823
        '
        'EmptyContainerReportDatasource1
        '
        Me.EmptyContainerReportDatasource1.DataSetName = "EmptyContainerReportDatasource"
        Me.EmptyContainerReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_EmptyContainerDetailedTransactionReportTableAdapter
        '
        Me.vw_EmptyContainerDetailedTransactionReportTableAdapter.ClearBeforeFill = True
        '
        'EmptyContainerReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.Version = "15.2"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptyContainerReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents EmptyContainerReportDatasource1 As DorleZa.Reporting.EmptyContainerReportDataSource
    Friend WithEvents vw_EmptyContainerDetailedTransactionReportTableAdapter As DorleZa.Reporting.EmptyContainerReportDataSourceTableAdapters.vw_EmptyContainerDetailedTransactionReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellTransactionDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellEmptyContainerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellIssued As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReturnedEmpty As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductIn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellAdjustments As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellReceiptNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellTransactionDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellEmptyContainerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellIssued As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellReturnedEmpty As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProductIn As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellAdjustments As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
End Class
