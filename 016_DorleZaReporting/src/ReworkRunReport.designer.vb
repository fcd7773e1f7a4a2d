Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReworkRunReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the DevExpress XtraReport Designer
    'It can be modified using the XtraReport Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(ReworkRunReport))
        Detail = New DevExpress.XtraReports.UI.DetailBand()
        TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        CreditNoteReportDataSource1 = New DorleZa.Reporting.CreditNoteReportDataSource()
        Vw_CreditNoteReportTableAdapter = New DorleZa.Reporting.CreditNoteReportDataSourceTableAdapters.vw_CreditNoteReportTableAdapter()
        CreditNoteDs1 = New DorleZa.Reporting.CreditNoteDs()
        Vw_CreditNoteTableAdapter = New DorleZa.Reporting.CreditNoteDsTableAdapters.vw_CreditNoteTableAdapter()
        ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        pbInstructions = New DevExpress.XtraReports.UI.XRPageBreak()
        xrRTInstructions = New DevExpress.XtraReports.UI.XRRichText()
        ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
        XrTable3 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        lblFacAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        lblFacAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
        lblFacAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        lblFacAddress4 = New DevExpress.XtraReports.UI.XRTableCell()
        lblOrgName = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        ReworkRunReportDataSource1 = New DorleZa.Reporting.ReworkRunReportDataSource()
        Vw_ReworkRunReportTableAdapter = New DorleZa.Reporting.ReworkRunReportDataSourceTableAdapters.vw_ReworkRunReportTableAdapter()
        GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
        srReworkRunProposedInventory = New DevExpress.XtraReports.UI.XRSubreport()
        srReworkRunAllocatedInventory = New DevExpress.XtraReports.UI.XRSubreport()
        CType(CreditNoteReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(CreditNoteDs1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(xrRTInstructions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(ReworkRunReportDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        ' 
        ' Detail
        ' 
        Detail.HeightF = 0F
        Detail.Name = "Detail"
        Detail.Padding = New PaddingInfo(0, 0, 0, 0, 100F)
        Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' TopMargin
        ' 
        TopMargin.HeightF = 25F
        TopMargin.Name = "TopMargin"
        TopMargin.Padding = New PaddingInfo(0, 0, 0, 0, 100F)
        TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' BottomMargin
        ' 
        BottomMargin.HeightF = 107.2084F
        BottomMargin.Name = "BottomMargin"
        BottomMargin.Padding = New PaddingInfo(0, 0, 0, 0, 100F)
        BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' XrLabel1
        ' 
        XrLabel1.Font = New Font("Tahoma", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        XrLabel1.Name = "XrLabel1"
        XrLabel1.Padding = New PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel1.SizeF = New SizeF(777F, 23F)
        XrLabel1.StylePriority.UseFont = False
        XrLabel1.StylePriority.UseTextAlignment = False
        XrLabel1.Text = "PICK TICKET"
        XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' CreditNoteReportDataSource1
        ' 
        CreditNoteReportDataSource1.DataSetName = "CreditNoteReportDataSource"
        CreditNoteReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' Vw_CreditNoteReportTableAdapter
        ' 
        Vw_CreditNoteReportTableAdapter.ClearBeforeFill = True
        ' 
        ' CreditNoteDs1
        ' 
        CreditNoteDs1.DataSetName = "CreditNoteDs"
        CreditNoteDs1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' Vw_CreditNoteTableAdapter
        ' 
        Vw_CreditNoteTableAdapter.ClearBeforeFill = True
        ' 
        ' ReportFooter
        ' 
        ReportFooter.Controls.AddRange(New XRControl() {pbInstructions, xrRTInstructions})
        ReportFooter.HeightF = 34.45835F
        ReportFooter.Name = "ReportFooter"
        ' 
        ' pbInstructions
        ' 
        pbInstructions.LocationFloat = New DevExpress.Utils.PointFloat(0F, 0F)
        pbInstructions.Name = "pbInstructions"
        ' 
        ' xrRTInstructions
        ' 
        xrRTInstructions.ExpressionBindings.AddRange(New ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Rtf", "[Instructions]")})
        xrRTInstructions.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        xrRTInstructions.LocationFloat = New DevExpress.Utils.PointFloat(0F, 10.00001F)
        xrRTInstructions.Name = "xrRTInstructions"
        xrRTInstructions.Padding = New PaddingInfo(4, 4, 0, 0, 100F)
        xrRTInstructions.SerializableRtfString = resources.GetString("xrRTInstructions.SerializableRtfString")
        xrRTInstructions.SizeF = New SizeF(777.0001F, 23F)
        xrRTInstructions.StylePriority.UsePadding = False
        ' 
        ' ReportHeader
        ' 
        ReportHeader.Controls.AddRange(New XRControl() {XrTable3, XrTable2, lblOrgName, XrLabel2, XrLabel1})
        ReportHeader.HeightF = 233.3333F
        ReportHeader.Name = "ReportHeader"
        ' 
        ' XrTable3
        ' 
        XrTable3.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(515.4911F, 119.7917F)
        XrTable3.Name = "XrTable3"
        XrTable3.Rows.AddRange(New XRTableRow() {XrTableRow7, XrTableRow8})
        XrTable3.SizeF = New SizeF(261.509F, 39.99999F)
        XrTable3.StylePriority.UseFont = False
        XrTable3.StylePriority.UseTextAlignment = False
        XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrTableRow7
        ' 
        XrTableRow7.Cells.AddRange(New XRTableCell() {XrTableCell19, XrTableCell14})
        XrTableRow7.Name = "XrTableRow7"
        XrTableRow7.Weight = 1R
        ' 
        ' XrTableCell19
        ' 
        XrTableCell19.Font = New Font("Tahoma", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell19.Multiline = True
        XrTableCell19.Name = "XrTableCell19"
        XrTableCell19.StylePriority.UseFont = False
        XrTableCell19.StylePriority.UseTextAlignment = False
        XrTableCell19.Text = "Repack#:"
        XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableCell19.Weight = 0.50080969310272566R
        ' 
        ' XrTableCell14
        ' 
        XrTableCell14.ExpressionBindings.AddRange(New ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PackrunId]")})
        XrTableCell14.Font = New Font("Tahoma", 9.75F)
        XrTableCell14.Name = "XrTableCell14"
        XrTableCell14.StylePriority.UseFont = False
        XrTableCell14.StylePriority.UseTextAlignment = False
        XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableCell14.Weight = 1.3176556971698523R
        ' 
        ' XrTableRow8
        ' 
        XrTableRow8.Cells.AddRange(New XRTableCell() {XrTableCell20, XrTableCell15})
        XrTableRow8.Name = "XrTableRow8"
        XrTableRow8.Weight = 1R
        ' 
        ' XrTableCell20
        ' 
        XrTableCell20.Font = New Font("Tahoma", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell20.Multiline = True
        XrTableCell20.Name = "XrTableCell20"
        XrTableCell20.StylePriority.UseFont = False
        XrTableCell20.StylePriority.UseTextAlignment = False
        XrTableCell20.Text = "Date:"
        XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableCell20.Weight = 0.50080948089144797R
        ' 
        ' XrTableCell15
        ' 
        XrTableCell15.ExpressionBindings.AddRange(New ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[StartDateTime]")})
        XrTableCell15.Font = New Font("Tahoma", 9.75F)
        XrTableCell15.Multiline = True
        XrTableCell15.Name = "XrTableCell15"
        XrTableCell15.StylePriority.UseFont = False
        XrTableCell15.StylePriority.UseTextAlignment = False
        XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableCell15.TextFormatString = "{0:d/MM/yyyy}"
        XrTableCell15.Weight = 1.31765590938113R
        ' 
        ' XrTable2
        ' 
        XrTable2.Font = New Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(0F, 119.7917F)
        XrTable2.Name = "XrTable2"
        XrTable2.Rows.AddRange(New XRTableRow() {XrTableRow1, XrTableRow3, XrTableRow4, XrTableRow5, XrTableRow6})
        XrTable2.SizeF = New SizeF(417.0871F, 100F)
        XrTable2.StylePriority.UseFont = False
        XrTable2.StylePriority.UseTextAlignment = False
        XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrTableRow1
        ' 
        XrTableRow1.Cells.AddRange(New XRTableCell() {XrTableCell3})
        XrTableRow1.Name = "XrTableRow1"
        XrTableRow1.Weight = 1R
        ' 
        ' XrTableCell3
        ' 
        XrTableCell3.Font = New Font("Tahoma", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrTableCell3.Name = "XrTableCell3"
        XrTableCell3.Padding = New PaddingInfo(4, 0, 0, 0, 100F)
        XrTableCell3.StylePriority.UseFont = False
        XrTableCell3.StylePriority.UsePadding = False
        XrTableCell3.StylePriority.UseTextAlignment = False
        XrTableCell3.Text = "WAREHOUSE:"
        XrTableCell3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        XrTableCell3.Weight = 0.909232695136289R
        ' 
        ' XrTableRow3
        ' 
        XrTableRow3.Cells.AddRange(New XRTableCell() {lblFacAddress1})
        XrTableRow3.Name = "XrTableRow3"
        XrTableRow3.Weight = 1R
        ' 
        ' lblFacAddress1
        ' 
        lblFacAddress1.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFacAddress1.Name = "lblFacAddress1"
        lblFacAddress1.Padding = New PaddingInfo(4, 0, 0, 0, 100F)
        lblFacAddress1.StylePriority.UseFont = False
        lblFacAddress1.StylePriority.UsePadding = False
        lblFacAddress1.StylePriority.UseTextAlignment = False
        lblFacAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        lblFacAddress1.Weight = 0.909232695136289R
        ' 
        ' XrTableRow4
        ' 
        XrTableRow4.Cells.AddRange(New XRTableCell() {lblFacAddress2})
        XrTableRow4.Name = "XrTableRow4"
        XrTableRow4.Weight = 1R
        ' 
        ' lblFacAddress2
        ' 
        lblFacAddress2.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFacAddress2.Name = "lblFacAddress2"
        lblFacAddress2.Padding = New PaddingInfo(4, 0, 0, 0, 100F)
        lblFacAddress2.StylePriority.UseFont = False
        lblFacAddress2.StylePriority.UsePadding = False
        lblFacAddress2.StylePriority.UseTextAlignment = False
        lblFacAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        lblFacAddress2.Weight = 0.909232695136289R
        ' 
        ' XrTableRow5
        ' 
        XrTableRow5.Cells.AddRange(New XRTableCell() {lblFacAddress3})
        XrTableRow5.Name = "XrTableRow5"
        XrTableRow5.Weight = 1R
        ' 
        ' lblFacAddress3
        ' 
        lblFacAddress3.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFacAddress3.Name = "lblFacAddress3"
        lblFacAddress3.Padding = New PaddingInfo(4, 0, 0, 0, 100F)
        lblFacAddress3.StylePriority.UseFont = False
        lblFacAddress3.StylePriority.UsePadding = False
        lblFacAddress3.StylePriority.UseTextAlignment = False
        lblFacAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        lblFacAddress3.Weight = 0.909232695136289R
        ' 
        ' XrTableRow6
        ' 
        XrTableRow6.Cells.AddRange(New XRTableCell() {lblFacAddress4})
        XrTableRow6.Name = "XrTableRow6"
        XrTableRow6.Weight = 1R
        ' 
        ' lblFacAddress4
        ' 
        lblFacAddress4.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblFacAddress4.Name = "lblFacAddress4"
        lblFacAddress4.Padding = New PaddingInfo(4, 0, 0, 0, 100F)
        lblFacAddress4.StylePriority.UseFont = False
        lblFacAddress4.StylePriority.UsePadding = False
        lblFacAddress4.StylePriority.UseTextAlignment = False
        lblFacAddress4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        lblFacAddress4.Weight = 0.909232695136289R
        ' 
        ' lblOrgName
        ' 
        lblOrgName.Font = New Font("Tahoma", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblOrgName.LocationFloat = New DevExpress.Utils.PointFloat(0F, 71.54166F)
        lblOrgName.Name = "lblOrgName"
        lblOrgName.Padding = New PaddingInfo(2, 2, 0, 0, 100F)
        lblOrgName.SizeF = New SizeF(777F, 17.79167F)
        lblOrgName.StylePriority.UseFont = False
        lblOrgName.StylePriority.UseTextAlignment = False
        lblOrgName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' XrLabel2
        ' 
        XrLabel2.ExpressionBindings.AddRange(New ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[ReworkReportTitle]")})
        XrLabel2.Font = New Font("Tahoma", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(0F, 34.45834F)
        XrLabel2.Name = "XrLabel2"
        XrLabel2.Padding = New PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel2.SizeF = New SizeF(777F, 25.08334F)
        XrLabel2.StylePriority.UseFont = False
        XrLabel2.StylePriority.UseTextAlignment = False
        XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        ' 
        ' ReworkRunReportDataSource1
        ' 
        ReworkRunReportDataSource1.DataSetName = "ReworkRunReportDataSource"
        ReworkRunReportDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        ' 
        ' Vw_ReworkRunReportTableAdapter
        ' 
        Vw_ReworkRunReportTableAdapter.ClearBeforeFill = True
        ' 
        ' GroupHeader1
        ' 
        GroupHeader1.Controls.AddRange(New XRControl() {XrLabel4, XrLabel3, srReworkRunProposedInventory, srReworkRunAllocatedInventory})
        GroupHeader1.HeightF = 184.375F
        GroupHeader1.Name = "GroupHeader1"
        ' 
        ' XrLabel4
        ' 
        XrLabel4.Font = New Font("Tahoma", 9.75F, FontStyle.Bold)
        XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(0F, 85.25F)
        XrLabel4.Name = "XrLabel4"
        XrLabel4.Padding = New PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel4.SizeF = New SizeF(215.5416F, 23F)
        XrLabel4.StylePriority.UseFont = False
        XrLabel4.StylePriority.UseTextAlignment = False
        XrLabel4.Text = "Proposed Output Inventory"
        XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' XrLabel3
        ' 
        XrLabel3.Font = New Font("Tahoma", 9.75F, FontStyle.Bold)
        XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(0F, 7.208347F)
        XrLabel3.Name = "XrLabel3"
        XrLabel3.Padding = New PaddingInfo(2, 2, 0, 0, 100F)
        XrLabel3.SizeF = New SizeF(153.0416F, 23F)
        XrLabel3.StylePriority.UseFont = False
        XrLabel3.StylePriority.UseTextAlignment = False
        XrLabel3.Text = "Allocated Inventory"
        XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        ' 
        ' srReworkRunProposedInventory
        ' 
        srReworkRunProposedInventory.LocationFloat = New DevExpress.Utils.PointFloat(0F, 118.6666F)
        srReworkRunProposedInventory.Name = "srReworkRunProposedInventory"
        srReworkRunProposedInventory.ReportSource = New ReworkRunProposedInventorySubReport()
        srReworkRunProposedInventory.SizeF = New SizeF(776.9999F, 23F)
        ' 
        ' srReworkRunAllocatedInventory
        ' 
        srReworkRunAllocatedInventory.LocationFloat = New DevExpress.Utils.PointFloat(0F, 41.6667F)
        srReworkRunAllocatedInventory.Name = "srReworkRunAllocatedInventory"
        srReworkRunAllocatedInventory.ReportSource = New ReworkRunAllocatedInventorySubReport()
        srReworkRunAllocatedInventory.SizeF = New SizeF(776.9999F, 23F)
        ' 
        ' ReworkRunReport
        ' 
        Bands.AddRange(New Band() {Detail, TopMargin, BottomMargin, ReportFooter, ReportHeader, GroupHeader1})
        ComponentStorage.AddRange(New System.ComponentModel.IComponent() {ReworkRunReportDataSource1})
        DataAdapter = Vw_ReworkRunReportTableAdapter
        Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Margins = New System.Drawing.Printing.Margins(25, 25, 25, 107)
        PageHeight = 1169
        PageWidth = 827
        PaperKind = System.Drawing.Printing.PaperKind.A4
        ShowPrintMarginsWarning = False
        Version = "20.2"
        CType(CreditNoteReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(CreditNoteDs1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(xrRTInstructions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(ReworkRunReportDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents CreditNoteReportDataSource1 As CreditNoteReportDataSource
    Friend WithEvents Vw_CreditNoteReportTableAdapter As CreditNoteReportDataSourceTableAdapters.vw_CreditNoteReportTableAdapter
    Friend WithEvents CreditNoteDs1 As CreditNoteDs
    Friend WithEvents Vw_CreditNoteTableAdapter As CreditNoteDsTableAdapters.vw_CreditNoteTableAdapter
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFacAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFacAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFacAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFacAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrRTInstructions As DevExpress.XtraReports.UI.XRRichText
    Friend WithEvents ReworkRunReportDataSource1 As ReworkRunReportDataSource
    Friend WithEvents Vw_ReworkRunReportTableAdapter As ReworkRunReportDataSourceTableAdapters.vw_ReworkRunReportTableAdapter
    Friend WithEvents pbInstructions As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents srReworkRunProposedInventory As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srReworkRunAllocatedInventory As DevExpress.XtraReports.UI.XRSubreport
End Class
