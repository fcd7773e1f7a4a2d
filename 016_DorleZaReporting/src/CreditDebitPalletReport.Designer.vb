<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreditDebitPalletReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Form overrides dispose to clean up the component list.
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
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.CreditDebitPalletReportDatasource1 = New DorleZa.Reporting.CreditDebitPalletReportDataSource()
        Me.vw_CreditDebitPalletReportTableAdapter = New DorleZa.Reporting.CreditDebitPalletReportDataSourceTableAdapters.vw_CreditDebitPalletReportTableAdapter()
        Me.DetailFieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailFieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowFieldCellCreditDebitRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellPalletNumber = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellVarietyDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellProductSizeDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellGradeCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellQuantity = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowFieldCellOrderDate = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrLine4 = New DevExpress.XtraReports.UI.XRLine()
        Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.CreditDebitPalletReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.DetailFieldTable0})
        Me.Detail.HeightF = 25.0!
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 84.45833!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.000173!, 76.45831!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(780.9998!, 8.0!)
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
        'CreditDebitPalletReportDatasource1
        '
        Me.CreditDebitPalletReportDatasource1.DataSetName = "CreditDebitPalletReportDatasource"
        Me.CreditDebitPalletReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_CreditDebitPalletReportTableAdapter
        '
        Me.vw_CreditDebitPalletReportTableAdapter.ClearBeforeFill = True
        '
        'DetailFieldTable0
        '
        Me.DetailFieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.DetailFieldTable0.Name = "DetailFieldTable0"
        Me.DetailFieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.DetailFieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailFieldTable0Row})
        Me.DetailFieldTable0.SizeF = New System.Drawing.SizeF(787.0!, 25.0!)
        '
        'DetailFieldTable0Row
        '
        Me.DetailFieldTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowFieldCellCreditDebitRef, Me.DetailXrTableRowFieldCellPalletNumber, Me.DetailXrTableRowFieldCellVarietyDescription, Me.DetailXrTableRowFieldCellProductSizeCode, Me.DetailXrTableRowFieldCellProductSizeDescription, Me.DetailXrTableRowFieldCellGradeCode, Me.DetailXrTableRowFieldCellQuantity, Me.DetailXrTableRowFieldCellOrderDate})
        Me.DetailFieldTable0Row.Name = "DetailFieldTable0Row"
        Me.DetailFieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.DetailFieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.DetailFieldTable0Row.Weight = 1.9444448682996962R
        '
        'DetailXrTableRowFieldCellCreditDebitRef
        '
        Me.DetailXrTableRowFieldCellCreditDebitRef.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CreditDebitRef]")})
        Me.DetailXrTableRowFieldCellCreditDebitRef.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellCreditDebitRef.Name = "DetailXrTableRowFieldCellCreditDebitRef"
        Me.DetailXrTableRowFieldCellCreditDebitRef.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellCreditDebitRef.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellCreditDebitRef.Text = "DetailXrTableRowFieldCellCreditDebitRef"
        Me.DetailXrTableRowFieldCellCreditDebitRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellCreditDebitRef.Weight = 390.88670582266195R
        '
        'DetailXrTableRowFieldCellPalletNumber
        '
        Me.DetailXrTableRowFieldCellPalletNumber.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[CreditDebitDate]")})
        Me.DetailXrTableRowFieldCellPalletNumber.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellPalletNumber.Name = "DetailXrTableRowFieldCellPalletNumber"
        Me.DetailXrTableRowFieldCellPalletNumber.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellPalletNumber.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellPalletNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellPalletNumber.TextFormatString = "{0:MM/dd/yyyy}"
        Me.DetailXrTableRowFieldCellPalletNumber.Weight = 364.300256242186R
        '
        'DetailXrTableRowFieldCellVarietyDescription
        '
        Me.DetailXrTableRowFieldCellVarietyDescription.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellVarietyDescription.Name = "DetailXrTableRowFieldCellVarietyDescription"
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellVarietyDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellVarietyDescription.Text = "[PalletNumber]"
        Me.DetailXrTableRowFieldCellVarietyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellVarietyDescription.Weight = 425.01730710334044R
        '
        'DetailXrTableRowFieldCellProductSizeCode
        '
        Me.DetailXrTableRowFieldCellProductSizeCode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellProductSizeCode.Name = "DetailXrTableRowFieldCellProductSizeCode"
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellProductSizeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeCode.Text = "[VarietyDescription]"
        Me.DetailXrTableRowFieldCellProductSizeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeCode.Weight = 607.1669828526603R
        '
        'DetailXrTableRowFieldCellProductSizeDescription
        '
        Me.DetailXrTableRowFieldCellProductSizeDescription.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[GradeDescription]")})
        Me.DetailXrTableRowFieldCellProductSizeDescription.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellProductSizeDescription.Name = "DetailXrTableRowFieldCellProductSizeDescription"
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellProductSizeDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellProductSizeDescription.Weight = 607.168354922788R
        '
        'DetailXrTableRowFieldCellGradeCode
        '
        Me.DetailXrTableRowFieldCellGradeCode.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ProductSizeDescription]")})
        Me.DetailXrTableRowFieldCellGradeCode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellGradeCode.Name = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellGradeCode.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellGradeCode.Text = "DetailXrTableRowFieldCellGradeCode"
        Me.DetailXrTableRowFieldCellGradeCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowFieldCellGradeCode.Weight = 283.3436033559R
        '
        'DetailXrTableRowFieldCellQuantity
        '
        Me.DetailXrTableRowFieldCellQuantity.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Quantity]")})
        Me.DetailXrTableRowFieldCellQuantity.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellQuantity.Name = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellQuantity.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellQuantity.Text = "DetailXrTableRowFieldCellQuantity"
        Me.DetailXrTableRowFieldCellQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellQuantity.Weight = 141.67340989454496R
        '
        'DetailXrTableRowFieldCellOrderDate
        '
        Me.DetailXrTableRowFieldCellOrderDate.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[total]")})
        Me.DetailXrTableRowFieldCellOrderDate.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailXrTableRowFieldCellOrderDate.Name = "DetailXrTableRowFieldCellOrderDate"
        Me.DetailXrTableRowFieldCellOrderDate.StylePriority.UseFont = False
        Me.DetailXrTableRowFieldCellOrderDate.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowFieldCellOrderDate.Text = "99,000.00"
        Me.DetailXrTableRowFieldCellOrderDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowFieldCellOrderDate.TextFormatString = "{0:N2}"
        Me.DetailXrTableRowFieldCellOrderDate.Weight = 366.0486423239952R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine4, Me.GroupHeader1FieldTable0, Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("OrderNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 46.44048!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1FieldTable0
        '
        Me.GroupHeader1FieldTable0.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Me.GroupHeader1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.GroupHeader1FieldTable0.Name = "GroupHeader1FieldTable0"
        Me.GroupHeader1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1FieldTable0Row})
        Me.GroupHeader1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupHeader1FieldTable0Row
        '
        Me.GroupHeader1FieldTable0Row.Name = "GroupHeader1FieldTable0Row"
        Me.GroupHeader1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1FieldTable0Row.Weight = 1.0R
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 19.00001!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(787.0001!, 18.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseBorders = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell3, Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell6, Me.XrTableCell7, Me.XrTableCell8})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Multiline = True
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Ref"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell1.Weight = 448.1012484327539R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell2.Multiline = True
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Date"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell2.Weight = 417.62375920548595R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Multiline = True
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Pallet No"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell3.Weight = 487.2277397136896R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell4.Multiline = True
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Me.XrTableCell4.Text = "Variety"
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell4.Weight = 696.0396171606122R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell5.Multiline = True
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.Text = "Grade"
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell5.Weight = 696.0396224634719R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell6.Multiline = True
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UsePadding = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.Text = "Size"
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell6.Weight = 324.81849830950557R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell7.Multiline = True
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell7.StylePriority.UseFont = False
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Qty"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell7.Weight = 162.40924976489143R
        '
        'XrTableCell8
        '
        Me.XrTableCell8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell8.Multiline = True
        Me.XrTableCell8.Name = "XrTableCell8"
        Me.XrTableCell8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableCell8.StylePriority.UseFont = False
        Me.XrTableCell8.StylePriority.UsePadding = False
        Me.XrTableCell8.StylePriority.UseTextAlignment = False
        Me.XrTableCell8.Text = "Total"
        Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell8.Weight = 419.6284606965129R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLine3, Me.XrTable1})
        Me.GroupFooter1.HeightF = 70.00003!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'XrTable1
        '
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(591.5681!, 8.00001!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(195.4319!, 28.4896!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.XrTableCell15, Me.XrTableCell16})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow1.Weight = 1.9444448682996962R
        '
        'XrTableCell15
        '
        Me.XrTableCell15.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Quantity])")})
        Me.XrTableCell15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell15.Name = "XrTableCell15"
        Me.XrTableCell15.StylePriority.UseFont = False
        Me.XrTableCell15.StylePriority.UseTextAlignment = False
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell15.Summary = XrSummary1
        Me.XrTableCell15.Text = "DetailXrTableRowFieldCellQuantity"
        Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell15.Weight = 246.0100385608504R
        '
        'XrTableCell16
        '
        Me.XrTableCell16.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Total])")})
        Me.XrTableCell16.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell16.Name = "XrTableCell16"
        Me.XrTableCell16.StylePriority.UseFont = False
        Me.XrTableCell16.StylePriority.UseTextAlignment = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell16.Summary = XrSummary2
        Me.XrTableCell16.Text = "DetailXrTableRowFieldCellOrderDate"
        Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell16.TextFormatString = "{0:N2}"
        Me.XrTableCell16.Weight = 366.048631258796R
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(591.5679!, 0.0!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(195.4304!, 8.0!)
        '
        'XrLine4
        '
        Me.XrLine4.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 37.00002!)
        Me.XrLine4.Name = "XrLine4"
        Me.XrLine4.SizeF = New System.Drawing.SizeF(787.0!, 8.0!)
        '
        'XrTableCell9
        '
        Me.XrTableCell9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell9.Multiline = True
        Me.XrTableCell9.Name = "XrTableCell9"
        Me.XrTableCell9.StylePriority.UseFont = False
        Me.XrTableCell9.StylePriority.UseTextAlignment = False
        Me.XrTableCell9.Text = "Total"
        Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell9.Weight = 179.00717895321003R
        '
        'CreditDebitPalletReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.DataMember = "vw_CreditDebitPalletReport"
        Me.DataSource = Me.CreditDebitPalletReportDatasource1
        Me.Version = "22.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.CreditDebitPalletReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailFieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents CreditDebitPalletReportDatasource1 As CreditDebitPalletReportDataSource
    Friend WithEvents vw_CreditDebitPalletReportTableAdapter As CreditDebitPalletReportDataSourceTableAdapters.vw_CreditDebitPalletReportTableAdapter
    Friend WithEvents DetailFieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents DetailFieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents DetailXrTableRowFieldCellCreditDebitRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DetailXrTableRowFieldCellOrderDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents DetailXrTableRowFieldCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLine4 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell

End Class
