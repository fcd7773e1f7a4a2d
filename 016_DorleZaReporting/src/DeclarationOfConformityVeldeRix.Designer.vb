Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeclarationOfConformityVeldeRix
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Window Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Summary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader1LabelTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupHeader1LabelTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupHeader1XrTableRowLabelCellDespatchRef = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellDespatchId = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellMarketDescription = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1XrTableRowLabelCellProduceCode = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupFooter1FieldTable0 = New DevExpress.XtraReports.UI.XRTable()
        Me.GroupFooter1FieldTable0Row = New DevExpress.XtraReports.UI.XRTableRow()
        Me.GroupFooter1XrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.lblContactPhone = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblContactEmail = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblVessel = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblPacktype = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblImportPermitNo = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.xrtcAdditionalDOCSettings = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.xrtcAdditionaDeclarations1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblMarketer = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblPrintedDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAddress1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAddress2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAddress3 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblCompanyName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblShippingCompany = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblDateIssued = New DevExpress.XtraReports.UI.XRLabel()
        Me.MyStyle = New DevExpress.XtraReports.UI.XRControlStyle()
        Me.lblIdentifier = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblIdentifierText = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
        Me.DeclarationOfConformityDatasource1 = New DorleZa.Reporting.DeclarationOfConformityDataSource()
        Me.vw_DeclarationOfConformityTableAdapter = New DorleZa.Reporting.DeclarationOfConformityDataSourceTableAdapters.vw_DeclarationOfConformityTableAdapter()
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeclarationOfConformityDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.Detail.HeightF = 30.0!
        Me.Detail.KeepTogether = True
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel23, Me.XrLabel24, Me.lblIdentifier, Me.lblIdentifierText, Me.lblDateIssued, Me.XrLabel18, Me.XrLabel2, Me.XrLabel1, Me.lblAddress3, Me.lblAddress1, Me.lblAddress2, Me.lblVessel, Me.XrLabel8, Me.XrLabel5, Me.XrLabel6, Me.XrLabel4, Me.XrLabel3, Me.lblContactEmail, Me.lblContactPhone})
        Me.PageHeader.HeightF = 227.75!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.lblContactPhone, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblContactEmail, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel3, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel4, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel6, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel5, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel8, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblVessel, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblAddress2, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblAddress1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblAddress3, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel2, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel18, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblDateIssued, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblIdentifierText, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblIdentifier, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel24, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel23, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtVersion, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportCriteria, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrPictureBoxLogo, 0)
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblShippingCompany, Me.lblCompanyName, Me.lblPrintedDate, Me.XrLabel22, Me.XrLabel21, Me.XrLabel20, Me.XrLabel19, Me.lblMarketer, Me.XrLabel17, Me.XrLabel16, Me.XrLabel15, Me.XrLabel12, Me.XrLabel11, Me.XrTable2, Me.XrLabel10, Me.XrLabel9, Me.XrLabel7})
        Me.PageFooter.HeightF = 391.7083!
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel7, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel9, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel10, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrTable2, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel11, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel12, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel15, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel16, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel17, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.lblMarketer, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel19, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel20, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel21, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLabel22, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.lblPrintedDate, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.lblCompanyName, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.lblShippingCompany, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.txtDateandPrinted, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrPageInfo1, 0)
        Me.PageFooter.Controls.SetChildIndex(Me.XrLine2, 0)
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 87.45833!)
        Me.txtReportTitle.SizeF = New System.Drawing.SizeF(780.9999!, 25.0!)
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 112.4583!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(780.9999!, 8.0!)
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(10.00036!, 365.7082!)
        Me.XrLine2.SizeF = New System.Drawing.SizeF(776.9994!, 8.0!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(684.9999!, 373.7082!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 373.7082!)
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 83.0!)
        Me.txtVersion.SizeF = New System.Drawing.SizeF(2.083328!, 2.0!)
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        Me.txtVersion.Visible = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 68.41663!)
        Me.txtReportCriteria.SizeF = New System.Drawing.SizeF(2.083328!, 2.0!)
        Me.txtReportCriteria.StylePriority.UseFont = False
        Me.txtReportCriteria.Visible = False
        '
        'XrPictureBoxLogo
        '
        Me.XrPictureBoxLogo.SizeF = New System.Drawing.SizeF(532.878!, 67.99998!)
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.GroupHeader1LabelTable0})
        Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader1.HeightF = 20.0!
        Me.GroupHeader1.KeepTogether = True
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupHeader1LabelTable0
        '
        Me.GroupHeader1LabelTable0.BackColor = System.Drawing.Color.LightGray
        Me.GroupHeader1LabelTable0.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1LabelTable0.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.GroupHeader1LabelTable0.LocationFloat = New DevExpress.Utils.PointFloat(7.999992!, 0.0!)
        Me.GroupHeader1LabelTable0.Name = "GroupHeader1LabelTable0"
        Me.GroupHeader1LabelTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupHeader1LabelTable0Row})
        Me.GroupHeader1LabelTable0.SizeF = New System.Drawing.SizeF(779.0!, 20.0!)
        Me.GroupHeader1LabelTable0.StylePriority.UseBackColor = False
        Me.GroupHeader1LabelTable0.StylePriority.UseFont = False
        '
        'GroupHeader1LabelTable0Row
        '
        Me.GroupHeader1LabelTable0Row.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.GroupHeader1XrTableRowLabelCellDespatchRef, Me.GroupHeader1XrTableRowLabelCellDespatchId, Me.GroupHeader1XrTableRowLabelCellMarketDescription, Me.GroupHeader1XrTableRowLabelCellProduceCode})
        Me.GroupHeader1LabelTable0Row.Name = "GroupHeader1LabelTable0Row"
        Me.GroupHeader1LabelTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupHeader1LabelTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupHeader1LabelTable0Row.Weight = 1.1111111111111112R
        '
        'GroupHeader1XrTableRowLabelCellDespatchRef
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Name = "GroupHeader1XrTableRowLabelCellDespatchRef"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Text = "Product"
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellDespatchRef.Weight = 200.0R
        '
        'GroupHeader1XrTableRowLabelCellDespatchId
        '
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Name = "GroupHeader1XrTableRowLabelCellDespatchId"
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellDespatchId.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellDespatchId.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellDespatchId.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellDespatchId.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Text = "Quantity"
        Me.GroupHeader1XrTableRowLabelCellDespatchId.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.GroupHeader1XrTableRowLabelCellDespatchId.Weight = 66.602168961502982R
        '
        'GroupHeader1XrTableRowLabelCellMarketDescription
        '
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Name = "GroupHeader1XrTableRowLabelCellMarketDescription"
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Text = "Packtype"
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellMarketDescription.Weight = 130.58062655225725R
        '
        'GroupHeader1XrTableRowLabelCellProduceCode
        '
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Name = "GroupHeader1XrTableRowLabelCellProduceCode"
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseBorders = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseFont = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UsePadding = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.StylePriority.UseTextAlignment = False
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Text = "Import Permit No."
        Me.GroupHeader1XrTableRowLabelCellProduceCode.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.GroupHeader1XrTableRowLabelCellProduceCode.Weight = 221.99654024925189R
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable3, Me.GroupFooter1FieldTable0})
        Me.GroupFooter1.HeightF = 47.99998!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrTable3
        '
        Me.XrTable3.BackColor = System.Drawing.Color.Transparent
        Me.XrTable3.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(8.000056!, 0.0!)
        Me.XrTable3.Name = "XrTable3"
        Me.XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow3})
        Me.XrTable3.SizeF = New System.Drawing.SizeF(779.0!, 30.0!)
        Me.XrTable3.StylePriority.UseBackColor = False
        Me.XrTable3.StylePriority.UseBorders = False
        Me.XrTable3.StylePriority.UseFont = False
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell6})
        Me.XrTableRow3.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableRow3.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow3.StylePriority.UseFont = False
        Me.XrTableRow3.Weight = 1.6666666666666665R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.StylePriority.UseTextAlignment = False
        Me.XrTableCell3.Text = "Total:"
        Me.XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell3.Weight = 200.0R
        '
        'XrTableCell4
        '
        Me.XrTableCell4.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.Quantity")})
        Me.XrTableCell4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell4.Name = "XrTableCell4"
        Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 1, 1, 100.0!)
        Me.XrTableCell4.StylePriority.UseBorders = False
        Me.XrTableCell4.StylePriority.UseFont = False
        Me.XrTableCell4.StylePriority.UsePadding = False
        Me.XrTableCell4.StylePriority.UseTextAlignment = False
        Summary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.XrTableCell4.Summary = Summary1
        Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell4.Weight = 66.602168961502982R
        '
        'XrTableCell5
        '
        Me.XrTableCell5.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
        Me.XrTableCell5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell5.Name = "XrTableCell5"
        Me.XrTableCell5.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.XrTableCell5.StylePriority.UseBorders = False
        Me.XrTableCell5.StylePriority.UseFont = False
        Me.XrTableCell5.StylePriority.UsePadding = False
        Me.XrTableCell5.StylePriority.UseTextAlignment = False
        Me.XrTableCell5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell5.Weight = 130.58062655225725R
        '
        'XrTableCell6
        '
        Me.XrTableCell6.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell6.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell6.Name = "XrTableCell6"
        Me.XrTableCell6.StylePriority.UseBorders = False
        Me.XrTableCell6.StylePriority.UseFont = False
        Me.XrTableCell6.StylePriority.UseTextAlignment = False
        Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell6.Weight = 221.99654024925189R
        '
        'GroupFooter1FieldTable0
        '
        Me.GroupFooter1FieldTable0.LocationFloat = New DevExpress.Utils.PointFloat(7.999929!, 29.99999!)
        Me.GroupFooter1FieldTable0.Name = "GroupFooter1FieldTable0"
        Me.GroupFooter1FieldTable0.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.GroupFooter1FieldTable0Row})
        Me.GroupFooter1FieldTable0.SizeF = New System.Drawing.SizeF(575.0!, 18.0!)
        '
        'GroupFooter1FieldTable0Row
        '
        Me.GroupFooter1FieldTable0Row.Name = "GroupFooter1FieldTable0Row"
        Me.GroupFooter1FieldTable0Row.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.GroupFooter1FieldTable0Row.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.GroupFooter1FieldTable0Row.Weight = 1.0R
        '
        'GroupFooter1XrLine
        '
        Me.GroupFooter1XrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.GroupFooter1XrLine.Name = "GroupFooter1XrLine"
        Me.GroupFooter1XrLine.SizeF = New System.Drawing.SizeF(575.0!, 8.0!)
        '
        'lblContactPhone
        '
        Me.lblContactPhone.LocationFloat = New DevExpress.Utils.PointFloat(592.1114!, 50.99999!)
        Me.lblContactPhone.Multiline = True
        Me.lblContactPhone.Name = "lblContactPhone"
        Me.lblContactPhone.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblContactPhone.SizeF = New System.Drawing.SizeF(190.8887!, 16.99999!)
        Me.lblContactPhone.StylePriority.UseTextAlignment = False
        Me.lblContactPhone.Text = "lbContactPhone"
        Me.lblContactPhone.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblContactEmail
        '
        Me.lblContactEmail.LocationFloat = New DevExpress.Utils.PointFloat(592.1114!, 68.0!)
        Me.lblContactEmail.Multiline = True
        Me.lblContactEmail.Name = "lblContactEmail"
        Me.lblContactEmail.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblContactEmail.SizeF = New System.Drawing.SizeF(190.8885!, 17.0!)
        Me.lblContactEmail.StylePriority.UseTextAlignment = False
        Me.lblContactEmail.Text = "lblContactEmail"
        Me.lblContactEmail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel3
        '
        Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(7.999992!, 131.9167!)
        Me.XrLabel3.Name = "XrLabel3"
        Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel3.SizeF = New System.Drawing.SizeF(155.2083!, 17.0!)
        Me.XrLabel3.StylePriority.UseFont = False
        Me.XrLabel3.Text = "CONSIGNMENT NOTE NO:"
        '
        'XrLabel4
        '
        Me.XrLabel4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.DespatchRef")})
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(163.2083!, 131.9167!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(165.625!, 17.00001!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.Text = "CONSIGNMENT NOTE NO:"
        '
        'XrLabel5
        '
        Me.XrLabel5.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(493.1193!, 155.5417!)
        Me.XrLabel5.Name = "XrLabel5"
        Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel5.SizeF = New System.Drawing.SizeF(168.0059!, 17.0!)
        Me.XrLabel5.StylePriority.UseFont = False
        Me.XrLabel5.Text = "DATE OF INSPECTION:"
        '
        'XrLabel6
        '
        Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.InspectedDate", "{0:d/MM/yyyy}")})
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(661.1251!, 155.5417!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(123.8752!, 17.0!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.StylePriority.UseTextAlignment = False
        Me.XrLabel6.Text = "CONSIGNMENT NOTE NO:"
        Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblVessel
        '
        Me.lblVessel.LocationFloat = New DevExpress.Utils.PointFloat(67.37518!, 155.5417!)
        Me.lblVessel.Multiline = True
        Me.lblVessel.Name = "lblVessel"
        Me.lblVessel.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblVessel.SizeF = New System.Drawing.SizeF(413.5414!, 17.0!)
        Me.lblVessel.Text = "Not Applicable"
        '
        'XrLabel8
        '
        Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(10.00001!, 155.5417!)
        Me.XrLabel8.Multiline = True
        Me.XrLabel8.Name = "XrLabel8"
        Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel8.SizeF = New System.Drawing.SizeF(57.37508!, 17.0!)
        Me.XrLabel8.Text = "Vessel:"
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.Transparent
        Me.XrTable1.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(7.999992!, 0.0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(1, 1, 1, 1, 100.0!)
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(779.0!, 30.0!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.lblPacktype, Me.lblImportPermitNo})
        Me.XrTableRow1.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 1, 1, 100.0!)
        Me.XrTableRow1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 2, 2, 100.0!)
        Me.XrTableRow1.StylePriority.UseFont = False
        Me.XrTableRow1.Weight = 1.6666666666666665R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.Product")})
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Product"
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell1.Weight = 200.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.Quantity")})
        Me.XrTableCell2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 5, 1, 1, 100.0!)
        Me.XrTableCell2.StylePriority.UseBorders = False
        Me.XrTableCell2.StylePriority.UseFont = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        Me.XrTableCell2.Weight = 66.602168961502982R
        '
        'lblPacktype
        '
        Me.lblPacktype.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblPacktype.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.HandlingUnitCode")})
        Me.lblPacktype.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPacktype.Name = "lblPacktype"
        Me.lblPacktype.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 2, 1, 1, 100.0!)
        Me.lblPacktype.StylePriority.UseBorders = False
        Me.lblPacktype.StylePriority.UseFont = False
        Me.lblPacktype.StylePriority.UsePadding = False
        Me.lblPacktype.StylePriority.UseTextAlignment = False
        Me.lblPacktype.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblPacktype.Weight = 130.58062655225725R
        '
        'lblImportPermitNo
        '
        Me.lblImportPermitNo.Borders = CType(((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.lblImportPermitNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.ImportPermitNumber")})
        Me.lblImportPermitNo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportPermitNo.Name = "lblImportPermitNo"
        Me.lblImportPermitNo.StylePriority.UseBorders = False
        Me.lblImportPermitNo.StylePriority.UseFont = False
        Me.lblImportPermitNo.StylePriority.UseTextAlignment = False
        Me.lblImportPermitNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblImportPermitNo.Weight = 221.99654024925189R
        '
        'XrLabel7
        '
        Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(10.0001!, 0.0!)
        Me.XrLabel7.Name = "XrLabel7"
        Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel7.SizeF = New System.Drawing.SizeF(450.8273!, 25.33334!)
        Me.XrLabel7.StylePriority.UseFont = False
        Me.XrLabel7.Text = "Countries for which product is packed and cleared:"
        '
        'XrLabel9
        '
        Me.XrLabel9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.MarketDescription")})
        Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(460.8274!, 0.0!)
        Me.XrLabel9.Name = "XrLabel9"
        Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel9.SizeF = New System.Drawing.SizeF(322.1725!, 25.33334!)
        Me.XrLabel9.StylePriority.UseFont = False
        Me.XrLabel9.Text = "Countries for which product is Passed and Inspected for:"
        '
        'XrLabel10
        '
        Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 39.50005!)
        Me.XrLabel10.Name = "XrLabel10"
        Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel10.SizeF = New System.Drawing.SizeF(772.9998!, 17.0!)
        Me.XrLabel10.StylePriority.UseFont = False
        Me.XrLabel10.Text = "Additional Declarations:"
        '
        'XrTable2
        '
        Me.XrTable2.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Right) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 56.50005!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2, Me.XrTableRow7})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(773.0001!, 60.0!)
        Me.XrTable2.StylePriority.UseBorders = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.xrtcAdditionalDOCSettings})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 0.98012758694454446R
        '
        'xrtcAdditionalDOCSettings
        '
        Me.xrtcAdditionalDOCSettings.Multiline = True
        Me.xrtcAdditionalDOCSettings.Name = "xrtcAdditionalDOCSettings"
        Me.xrtcAdditionalDOCSettings.Weight = 1.0R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.xrtcAdditionaDeclarations1})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Weight = 0.98012758694454446R
        '
        'xrtcAdditionaDeclarations1
        '
        Me.xrtcAdditionaDeclarations1.Multiline = True
        Me.xrtcAdditionaDeclarations1.Name = "xrtcAdditionaDeclarations1"
        Me.xrtcAdditionaDeclarations1.Weight = 1.0R
        '
        'XrLabel11
        '
        Me.XrLabel11.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(9.999974!, 116.5001!)
        Me.XrLabel11.Name = "XrLabel11"
        Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel11.SizeF = New System.Drawing.SizeF(470.9165!, 17.0!)
        Me.XrLabel11.StylePriority.UseFont = False
        Me.XrLabel11.Text = "Operator responsible for inspection, post inspection security, storage and loadou" &
    "t:"
        '
        'XrLabel12
        '
        Me.XrLabel12.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(10.00023!, 140.5!)
        Me.XrLabel12.Name = "XrLabel12"
        Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel12.SizeF = New System.Drawing.SizeF(470.9163!, 17.0!)
        Me.XrLabel12.StylePriority.UseFont = False
        Me.XrLabel12.Text = "Approved Freight Forwarder responsible for phytosanitary security:"
        '
        'XrLabel15
        '
        Me.XrLabel15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(327.7921!, 189.3749!)
        Me.XrLabel15.Name = "XrLabel15"
        Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel15.SizeF = New System.Drawing.SizeF(73.58144!, 17.00002!)
        Me.XrLabel15.StylePriority.UseFont = False
        Me.XrLabel15.Text = "Statement:"
        '
        'XrLabel16
        '
        Me.XrLabel16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(401.3735!, 189.3749!)
        Me.XrLabel16.Multiline = True
        Me.XrLabel16.Name = "XrLabel16"
        Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel16.SizeF = New System.Drawing.SizeF(381.6267!, 50.08322!)
        Me.XrLabel16.StylePriority.UseFont = False
        Me.XrLabel16.Text = """I declare that the produce represented on this document has been produced in accor" &
    "dance with the company's documented quality system and meets the designated count" &
    "ry's requirements."""
        '
        'XrLabel17
        '
        Me.XrLabel17.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(10.0001!, 246.4583!)
        Me.XrLabel17.Name = "XrLabel17"
        Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel17.SizeF = New System.Drawing.SizeF(346.88!, 17.0!)
        Me.XrLabel17.StylePriority.UseFont = False
        Me.XrLabel17.Text = "This product has been quality control inspected on behalf of :"
        '
        'lblMarketer
        '
        Me.lblMarketer.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblMarketer.LocationFloat = New DevExpress.Utils.PointFloat(356.8799!, 246.4583!)
        Me.lblMarketer.Name = "lblMarketer"
        Me.lblMarketer.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblMarketer.SizeF = New System.Drawing.SizeF(426.1198!, 17.0!)
        Me.lblMarketer.StylePriority.UseFont = False
        '
        'XrLabel19
        '
        Me.XrLabel19.Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(10.00036!, 275.9583!)
        Me.XrLabel19.Name = "XrLabel19"
        Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel19.SizeF = New System.Drawing.SizeF(346.8798!, 17.0!)
        Me.XrLabel19.StylePriority.UseBorders = False
        Me.XrLabel19.StylePriority.UseFont = False
        Me.XrLabel19.Text = "Signature:"
        '
        'XrLabel20
        '
        Me.XrLabel20.Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel20.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(10.00036!, 311.4998!)
        Me.XrLabel20.Name = "XrLabel20"
        Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel20.SizeF = New System.Drawing.SizeF(346.8798!, 17.0!)
        Me.XrLabel20.StylePriority.UseBorders = False
        Me.XrLabel20.StylePriority.UseFont = False
        Me.XrLabel20.Text = "Name:"
        '
        'XrLabel21
        '
        Me.XrLabel21.Borders = CType(DevExpress.XtraPrinting.BorderSide.Bottom, DevExpress.XtraPrinting.BorderSide)
        Me.XrLabel21.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(10.00036!, 344.1248!)
        Me.XrLabel21.Name = "XrLabel21"
        Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel21.SizeF = New System.Drawing.SizeF(346.8798!, 17.0!)
        Me.XrLabel21.StylePriority.UseBorders = False
        Me.XrLabel21.StylePriority.UseFont = False
        Me.XrLabel21.Text = "Designation:"
        '
        'XrLabel22
        '
        Me.XrLabel22.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel22.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(640.2036!, 335.5831!)
        Me.XrLabel22.Name = "XrLabel22"
        Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel22.SizeF = New System.Drawing.SizeF(44.79642!, 17.0!)
        Me.XrLabel22.StylePriority.UseBorders = False
        Me.XrLabel22.StylePriority.UseFont = False
        Me.XrLabel22.Text = "Date:"
        '
        'lblPrintedDate
        '
        Me.lblPrintedDate.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.lblPrintedDate.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblPrintedDate.LocationFloat = New DevExpress.Utils.PointFloat(684.9999!, 335.5831!)
        Me.lblPrintedDate.Name = "lblPrintedDate"
        Me.lblPrintedDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPrintedDate.SizeF = New System.Drawing.SizeF(99.99994!, 17.0!)
        Me.lblPrintedDate.StylePriority.UseBorders = False
        Me.lblPrintedDate.StylePriority.UseFont = False
        Me.lblPrintedDate.StylePriority.UseTextAlignment = False
        Me.lblPrintedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblAddress1
        '
        Me.lblAddress1.LocationFloat = New DevExpress.Utils.PointFloat(544.1948!, 0.0!)
        Me.lblAddress1.Multiline = True
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAddress1.SizeF = New System.Drawing.SizeF(238.8052!, 17.0!)
        Me.lblAddress1.StylePriority.UseTextAlignment = False
        Me.lblAddress1.Text = "lblOrganisationAddress1"
        Me.lblAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblAddress2
        '
        Me.lblAddress2.LocationFloat = New DevExpress.Utils.PointFloat(544.1946!, 17.00001!)
        Me.lblAddress2.Multiline = True
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAddress2.SizeF = New System.Drawing.SizeF(238.8052!, 17.0!)
        Me.lblAddress2.StylePriority.UseTextAlignment = False
        Me.lblAddress2.Text = "lblOrganisationAddress2"
        Me.lblAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'lblAddress3
        '
        Me.lblAddress3.LocationFloat = New DevExpress.Utils.PointFloat(544.1945!, 34.0!)
        Me.lblAddress3.Multiline = True
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAddress3.SizeF = New System.Drawing.SizeF(238.8052!, 17.0!)
        Me.lblAddress3.StylePriority.UseTextAlignment = False
        Me.lblAddress3.Text = "lblOrganisationAddress3"
        Me.lblAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel1
        '
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(544.1948!, 50.99999!)
        Me.XrLabel1.Multiline = True
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(47.91656!, 17.0!)
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "Tel:"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel2
        '
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(544.1948!, 68.0!)
        Me.XrLabel2.Multiline = True
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(47.91656!, 17.0!)
        Me.XrLabel2.StylePriority.UseTextAlignment = False
        Me.XrLabel2.Text = "Email:"
        Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel18
        '
        Me.XrLabel18.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(493.1193!, 131.9167!)
        Me.XrLabel18.Name = "XrLabel18"
        Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel18.SizeF = New System.Drawing.SizeF(168.0059!, 17.0!)
        Me.XrLabel18.StylePriority.UseFont = False
        Me.XrLabel18.Text = "DATE ISSUED:"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblCompanyName.LocationFloat = New DevExpress.Utils.PointFloat(480.9166!, 116.5001!)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblCompanyName.SizeF = New System.Drawing.SizeF(304.0833!, 17.0!)
        Me.lblCompanyName.StylePriority.UseFont = False
        '
        'lblShippingCompany
        '
        Me.lblShippingCompany.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblShippingCompany.LocationFloat = New DevExpress.Utils.PointFloat(480.9166!, 140.5!)
        Me.lblShippingCompany.Name = "lblShippingCompany"
        Me.lblShippingCompany.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblShippingCompany.SizeF = New System.Drawing.SizeF(304.0833!, 17.0!)
        Me.lblShippingCompany.StylePriority.UseFont = False
        '
        'lblDateIssued
        '
        Me.lblDateIssued.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblDateIssued.LocationFloat = New DevExpress.Utils.PointFloat(661.1251!, 131.9167!)
        Me.lblDateIssued.Name = "lblDateIssued"
        Me.lblDateIssued.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblDateIssued.SizeF = New System.Drawing.SizeF(121.8747!, 17.0!)
        Me.lblDateIssued.StylePriority.UseFont = False
        Me.lblDateIssued.StylePriority.UseTextAlignment = False
        Me.lblDateIssued.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'MyStyle
        '
        Me.MyStyle.BackColor = System.Drawing.Color.Salmon
        Me.MyStyle.Name = "MyStyle"
        Me.MyStyle.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        '
        'lblIdentifier
        '
        Me.lblIdentifier.LocationFloat = New DevExpress.Utils.PointFloat(8.958499!, 205.17!)
        Me.lblIdentifier.Multiline = True
        Me.lblIdentifier.Name = "lblIdentifier"
        Me.lblIdentifier.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblIdentifier.SizeF = New System.Drawing.SizeF(168.8334!, 17.0!)
        Me.lblIdentifier.Text = "NZ Fruits Export Identifier:"
        '
        'lblIdentifierText
        '
        Me.lblIdentifierText.LocationFloat = New DevExpress.Utils.PointFloat(177.7919!, 205.17!)
        Me.lblIdentifierText.Multiline = True
        Me.lblIdentifierText.Name = "lblIdentifierText"
        Me.lblIdentifierText.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblIdentifierText.SizeF = New System.Drawing.SizeF(303.1245!, 17.0!)
        '
        'XrLabel23
        '
        Me.XrLabel23.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeclarationOfConformity.CustomerDescription")})
        Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(90.29186!, 178.875!)
        Me.XrLabel23.Multiline = True
        Me.XrLabel23.Name = "XrLabel23"
        Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel23.SizeF = New System.Drawing.SizeF(390.6245!, 17.0!)
        '
        'XrLabel24
        '
        Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(8.958467!, 178.875!)
        Me.XrLabel24.Multiline = True
        Me.XrLabel24.Name = "XrLabel24"
        Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel24.SizeF = New System.Drawing.SizeF(81.3334!, 17.0!)
        Me.XrLabel24.Text = "Customer:"
        '
        'DeclarationOfConformityDatasource1
        '
        Me.DeclarationOfConformityDatasource1.DataSetName = "DeclarationOfConformityDatasource"
        Me.DeclarationOfConformityDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_DeclarationOfConformityTableAdapter
        '
        Me.vw_DeclarationOfConformityTableAdapter.ClearBeforeFill = True
        '
        'DeclarationOfConformityVeldeRix
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.GroupFooter1, Me.GroupHeader1, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.StyleSheet.AddRange(New DevExpress.XtraReports.UI.XRControlStyle() {Me.MyStyle})
        Me.Version = "19.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.GroupFooter1, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.GroupHeader1LabelTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupFooter1FieldTable0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DeclarationOfConformityDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents DeclarationOfConformityDatasource1 As DeclarationOfConformityDataSource
    Friend WithEvents vw_DeclarationOfConformityTableAdapter As DeclarationOfConformityDataSourceTableAdapters.vw_DeclarationOfConformityTableAdapter
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader1LabelTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupHeader1LabelTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchRef As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellDespatchId As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellMarketDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1XrTableRowLabelCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter1FieldTable0 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents GroupFooter1FieldTable0Row As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents GroupFooter1XrLine As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPacktype As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblImportPermitNo As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblVessel As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblContactEmail As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblContactPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMarketer As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents xrtcAdditionalDOCSettings As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents xrtcAdditionaDeclarations1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPrintedDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAddress3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCompanyName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblShippingCompany As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDateIssued As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents MyStyle As DevExpress.XtraReports.UI.XRControlStyle
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblIdentifier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblIdentifierText As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
End Class
