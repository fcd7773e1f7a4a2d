<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RunPackoutReportBrasaZaquash
    Inherits Torvovia.Reporting.BaseReportPortrait

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblOrgAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblOrgAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.lblOrgAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblOrganisationPhone = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblOrganisationEmail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblOrganisationWebsite = New DevExpress.XtraReports.UI.XRTableCell()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubreportRejectAnalysis = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrSubreportPackout = New DevExpress.XtraReports.UI.XRSubreport()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubreportSamplesNumber = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader4 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrSubreportAverageFruitCountReport = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lblPackoutReportComments = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.lblOrganisationName, Me.XrTable1})
        Me.PageHeader.HeightF = 194.2499!
        Me.PageHeader.StylePriority.UseFont = False
        Me.PageHeader.Controls.SetChildIndex(Me.txtVersion, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLine1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.txtReportCriteria, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrPictureBoxLogo, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrTable1, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.lblOrganisationName, 0)
        Me.PageHeader.Controls.SetChildIndex(Me.XrLabel1, 0)
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 44.08334!
        '
        'txtReportTitle
        '
        Me.txtReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(3.000323!, 184.1666!)
        Me.txtReportTitle.SizeF = New System.Drawing.SizeF(780.9998!, 2.083328!)
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 186.2499!)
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
        Me.txtVersion.LocationFloat = New DevExpress.Utils.PointFloat(780.9167!, 108.5476!)
        Me.txtVersion.SizeF = New System.Drawing.SizeF(2.083313!, 2.166653!)
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        Me.txtVersion.Visible = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.LocationFloat = New DevExpress.Utils.PointFloat(779.5!, 104.0476!)
        Me.txtReportCriteria.SizeF = New System.Drawing.SizeF(3.499985!, 4.500008!)
        Me.txtReportCriteria.StylePriority.UseFont = False
        Me.txtReportCriteria.Visible = False
        '
        'XrPictureBoxLogo
        '
        Me.XrPictureBoxLogo.LocationFloat = New DevExpress.Utils.PointFloat(550.7083!, 0.0!)
        Me.XrPictureBoxLogo.SizeF = New System.Drawing.SizeF(233.2918!, 99.45831!)
        '
        'TopMargin
        '
        Me.TopMargin.HeightF = 22.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.HeightF = 26.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTable1
        '
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 29.16664!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow6, Me.XrTableRow7})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(260.5001!, 132.8571!)
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress1})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'lblOrgAddress1
        '
        Me.lblOrgAddress1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrgAddress1.Name = "lblOrgAddress1"
        Me.lblOrgAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblOrgAddress1.StylePriority.UseFont = False
        Me.lblOrgAddress1.StylePriority.UsePadding = False
        Me.lblOrgAddress1.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress1.Weight = 2.0000000000000044R
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress2})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'lblOrgAddress2
        '
        Me.lblOrgAddress2.Name = "lblOrgAddress2"
        Me.lblOrgAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblOrgAddress2.StylePriority.UsePadding = False
        Me.lblOrgAddress2.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress2.Weight = 2.0000000000000044R
        '
        'XrTableRow3
        '
        Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblOrgAddress3})
        Me.XrTableRow3.Name = "XrTableRow3"
        Me.XrTableRow3.Weight = 1.0R
        '
        'lblOrgAddress3
        '
        Me.lblOrgAddress3.Name = "lblOrgAddress3"
        Me.lblOrgAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.lblOrgAddress3.StylePriority.UsePadding = False
        Me.lblOrgAddress3.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrgAddress3.Weight = 2.0000000000000044R
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.lblOrganisationPhone})
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell7
        '
        Me.XrTableCell7.Name = "XrTableCell7"
        Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell7.StylePriority.UsePadding = False
        Me.XrTableCell7.StylePriority.UseTextAlignment = False
        Me.XrTableCell7.Text = "Ph:"
        Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell7.Weight = 0.2839198090134156R
        '
        'lblOrganisationPhone
        '
        Me.lblOrganisationPhone.Name = "lblOrganisationPhone"
        Me.lblOrganisationPhone.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrganisationPhone.StylePriority.UsePadding = False
        Me.lblOrganisationPhone.StylePriority.UseTextAlignment = False
        Me.lblOrganisationPhone.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrganisationPhone.Weight = 1.7160801909865886R
        '
        'XrTableRow6
        '
        Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell11, Me.lblOrganisationEmail})
        Me.XrTableRow6.Name = "XrTableRow6"
        Me.XrTableRow6.Weight = 1.0R
        '
        'XrTableCell11
        '
        Me.XrTableCell11.Name = "XrTableCell11"
        Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell11.StylePriority.UsePadding = False
        Me.XrTableCell11.StylePriority.UseTextAlignment = False
        Me.XrTableCell11.Text = "Email:"
        Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell11.Weight = 0.28391988075760577R
        '
        'lblOrganisationEmail
        '
        Me.lblOrganisationEmail.Name = "lblOrganisationEmail"
        Me.lblOrganisationEmail.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrganisationEmail.StylePriority.UsePadding = False
        Me.lblOrganisationEmail.StylePriority.UseTextAlignment = False
        Me.lblOrganisationEmail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrganisationEmail.Weight = 1.7160801192423984R
        '
        'XrTableRow7
        '
        Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.lblOrganisationWebsite})
        Me.XrTableRow7.Name = "XrTableRow7"
        Me.XrTableRow7.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.StylePriority.UseTextAlignment = False
        Me.XrTableCell2.Text = "Web:"
        Me.XrTableCell2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrTableCell2.Weight = 0.2839198090134156R
        '
        'lblOrganisationWebsite
        '
        Me.lblOrganisationWebsite.Name = "lblOrganisationWebsite"
        Me.lblOrganisationWebsite.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
        Me.lblOrganisationWebsite.StylePriority.UsePadding = False
        Me.lblOrganisationWebsite.StylePriority.UseTextAlignment = False
        Me.lblOrganisationWebsite.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.lblOrganisationWebsite.Weight = 1.7160801909865886R
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreportRejectAnalysis})
        Me.GroupHeader1.HeightF = 35.58324!
        Me.GroupHeader1.Level = 2
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrSubreportRejectAnalysis
        '
        Me.XrSubreportRejectAnalysis.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 0.0!)
        Me.XrSubreportRejectAnalysis.Name = "XrSubreportRejectAnalysis"
        Me.XrSubreportRejectAnalysis.SizeF = New System.Drawing.SizeF(777.0001!, 26.12499!)
        '
        'XrSubreportPackout
        '
        Me.XrSubreportPackout.LocationFloat = New DevExpress.Utils.PointFloat(2.000061!, 0.0!)
        Me.XrSubreportPackout.Name = "XrSubreportPackout"
        Me.XrSubreportPackout.SizeF = New System.Drawing.SizeF(777.0001!, 26.12499!)
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 0.0!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(548.7083!, 29.16662!)
        Me.lblOrganisationName.StylePriority.UseFont = False
        Me.lblOrganisationName.StylePriority.UsePadding = False
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreportPackout})
        Me.GroupHeader2.HeightF = 36.45833!
        Me.GroupHeader2.Level = 3
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'GroupHeader3
        '
        Me.GroupHeader3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreportSamplesNumber})
        Me.GroupHeader3.HeightF = 38.54167!
        Me.GroupHeader3.Level = 1
        Me.GroupHeader3.Name = "GroupHeader3"
        Me.GroupHeader3.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        '
        'XrSubreportSamplesNumber
        '
        Me.XrSubreportSamplesNumber.LocationFloat = New DevExpress.Utils.PointFloat(2.000046!, 0.0!)
        Me.XrSubreportSamplesNumber.Name = "XrSubreportSamplesNumber"
        Me.XrSubreportSamplesNumber.SizeF = New System.Drawing.SizeF(777.0001!, 27.16669!)
        '
        'GroupHeader4
        '
        Me.GroupHeader4.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreportAverageFruitCountReport})
        Me.GroupHeader4.HeightF = 53.125!
        Me.GroupHeader4.Name = "GroupHeader4"
        Me.GroupHeader4.PageBreak = DevExpress.XtraReports.UI.PageBreak.BeforeBand
        '
        'XrSubreportAverageFruitCountReport
        '
        Me.XrSubreportAverageFruitCountReport.LocationFloat = New DevExpress.Utils.PointFloat(3.000323!, 0.0!)
        Me.XrSubreportAverageFruitCountReport.Name = "XrSubreportAverageFruitCountReport"
        Me.XrSubreportAverageFruitCountReport.SizeF = New System.Drawing.SizeF(775.9999!, 28.20835!)
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(262.5002!, 72.59518!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(275.7081!, 35.14288!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.StylePriority.UseTextAlignment = False
        Me.XrLabel1.Text = "SQUASH PACKHOUSE"
        Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblPackoutReportComments})
        Me.ReportFooter.HeightF = 42.04184!
        Me.ReportFooter.Name = "ReportFooter"
        Me.ReportFooter.PrintAtBottom = True
        '
        'lblPackoutReportComments
        '
        Me.lblPackoutReportComments.LocationFloat = New DevExpress.Utils.PointFloat(17.77077!, 0.0!)
        Me.lblPackoutReportComments.Multiline = True
        Me.lblPackoutReportComments.Name = "lblPackoutReportComments"
        Me.lblPackoutReportComments.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblPackoutReportComments.SizeF = New System.Drawing.SizeF(749.125!, 38.04169!)
        Me.lblPackoutReportComments.StylePriority.UseTextAlignment = False
        Me.lblPackoutReportComments.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        '
        'RunPackoutReportBrasaZaquash
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader1, Me.GroupHeader2, Me.GroupHeader3, Me.GroupHeader4, Me.ReportFooter})
        Me.Margins = New System.Drawing.Printing.Margins(24, 19, 25, 25)
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "22.1"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader4, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader3, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrSubreportPackout As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationWebsite As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportSamplesNumber As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader4 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportAverageFruitCountReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel
End Class
