<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmptyContainerInwardsReceiptReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubreportReturned = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.lblTransactionType = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubreportIssued = New DevExpress.XtraReports.UI.XRSubreport()
        Me.GroupHeader3 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
        Me.lblFooterText = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubreportBalance = New DevExpress.XtraReports.UI.XRSubreport()
        Me.XrLine3 = New DevExpress.XtraReports.UI.XRLine()
        Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrgAddress1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrgAddress2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblOrganisationPhone = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblAccount = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblReceiptedDate = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
        Me.lblReceiptNumber = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrSubreportReceived = New DevExpress.XtraReports.UI.XRSubreport()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.lblAccount, Me.XrLabel4, Me.lblReceiptedDate, Me.XrLabel6, Me.lblReceiptNumber, Me.lblOrganisationPhone, Me.lblOrgAddress2, Me.lblOrgAddress1, Me.lblOrganisationName})
        Me.PageHeader.HeightF = 203.5417!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'PageFooter
        '
        Me.PageFooter.HeightF = 32.0!
        '
        'txtReportTitle
        '
        Me.txtReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(184.7084!, 7.999992!)
        Me.txtReportTitle.SizeF = New System.Drawing.SizeF(393.7499!, 25.0!)
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        '
        'XrLine1
        '
        Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(2.000268!, 136.4583!)
        Me.XrLine1.SizeF = New System.Drawing.SizeF(773.9998!, 8.0!)
        Me.XrLine1.Visible = False
        '
        'XrLine2
        '
        Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(0!, 2.000046!)
        Me.XrLine2.SizeF = New System.Drawing.SizeF(775.9999!, 8.0!)
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(675.9999!, 14.0!)
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.LocationFloat = New DevExpress.Utils.PointFloat(0!, 14.0!)
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.SizeF = New System.Drawing.SizeF(140.2081!, 14.58333!)
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.LocationFloat = New DevExpress.Utils.PointFloat(184.7084!, 32.99999!)
        Me.txtReportCriteria.SizeF = New System.Drawing.SizeF(591.2914!, 2.0!)
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'XrPictureBoxLogo
        '
        Me.XrPictureBoxLogo.SizeF = New System.Drawing.SizeF(176.7083!, 90.45832!)
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel1, Me.XrSubreportReturned})
        Me.GroupHeader1.HeightF = 60.49995!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'XrLabel1
        '
        Me.XrLabel1.BackColor = System.Drawing.Color.Transparent
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0001831055!, 0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(193.75!, 23.0!)
        Me.XrLabel1.StylePriority.UseBackColor = False
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.Text = "Empty Bins Returned"
        '
        'XrSubreportReturned
        '
        Me.XrSubreportReturned.LocationFloat = New DevExpress.Utils.PointFloat(0!, 23.0!)
        Me.XrSubreportReturned.Name = "XrSubreportReturned"
        Me.XrSubreportReturned.SizeF = New System.Drawing.SizeF(775.9999!, 23.0!)
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblTransactionType, Me.XrSubreportIssued})
        Me.GroupHeader2.HeightF = 58.41668!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'lblTransactionType
        '
        Me.lblTransactionType.BackColor = System.Drawing.Color.Transparent
        Me.lblTransactionType.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTransactionType.LocationFloat = New DevExpress.Utils.PointFloat(0.0001827876!, 0!)
        Me.lblTransactionType.Name = "lblTransactionType"
        Me.lblTransactionType.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblTransactionType.SizeF = New System.Drawing.SizeF(193.75!, 23.0!)
        Me.lblTransactionType.StylePriority.UseBackColor = False
        Me.lblTransactionType.StylePriority.UseFont = False
        Me.lblTransactionType.Text = "Empty Bins Issued"
        '
        'XrSubreportIssued
        '
        Me.XrSubreportIssued.LocationFloat = New DevExpress.Utils.PointFloat(0!, 23.0!)
        Me.XrSubreportIssued.Name = "XrSubreportIssued"
        Me.XrSubreportIssued.SizeF = New System.Drawing.SizeF(776.0!, 23.0!)
        '
        'GroupHeader3
        '
        Me.GroupHeader3.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubreportReceived})
        Me.GroupHeader3.HeightF = 43.83335!
        Me.GroupHeader3.Level = 2
        Me.GroupHeader3.Name = "GroupHeader3"
        '
        'ReportFooter
        '
        Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblFooterText, Me.XrSubreportBalance, Me.XrLine3})
        Me.ReportFooter.HeightF = 125.75!
        Me.ReportFooter.Name = "ReportFooter"
        '
        'lblFooterText
        '
        Me.lblFooterText.LocationFloat = New DevExpress.Utils.PointFloat(0.0001827876!, 73.95834!)
        Me.lblFooterText.Multiline = True
        Me.lblFooterText.Name = "lblFooterText"
        Me.lblFooterText.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblFooterText.SizeF = New System.Drawing.SizeF(775.9999!, 48.6667!)
        Me.lblFooterText.Text = "lblFooterText"
        '
        'XrSubreportBalance
        '
        Me.XrSubreportBalance.LocationFloat = New DevExpress.Utils.PointFloat(0!, 29.4583!)
        Me.XrSubreportBalance.Name = "XrSubreportBalance"
        Me.XrSubreportBalance.SizeF = New System.Drawing.SizeF(775.9999!, 23.0!)
        '
        'XrLine3
        '
        Me.XrLine3.LocationFloat = New DevExpress.Utils.PointFloat(0!, 9.999974!)
        Me.XrLine3.Name = "XrLine3"
        Me.XrLine3.SizeF = New System.Drawing.SizeF(775.9999!, 8.416668!)
        '
        'lblOrganisationName
        '
        Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(241.6667!, 44.45832!)
        Me.lblOrganisationName.Name = "lblOrganisationName"
        Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(273.9583!, 23.0!)
        Me.lblOrganisationName.StylePriority.UseTextAlignment = False
        Me.lblOrganisationName.Text = "lblOrganisationName"
        Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblOrgAddress1
        '
        Me.lblOrgAddress1.LocationFloat = New DevExpress.Utils.PointFloat(241.6667!, 67.45833!)
        Me.lblOrgAddress1.Name = "lblOrgAddress1"
        Me.lblOrgAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgAddress1.SizeF = New System.Drawing.SizeF(273.9583!, 23.0!)
        Me.lblOrgAddress1.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblOrgAddress2
        '
        Me.lblOrgAddress2.LocationFloat = New DevExpress.Utils.PointFloat(241.6667!, 90.45834!)
        Me.lblOrgAddress2.Name = "lblOrgAddress2"
        Me.lblOrgAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrgAddress2.SizeF = New System.Drawing.SizeF(273.9583!, 23.0!)
        Me.lblOrgAddress2.StylePriority.UseTextAlignment = False
        Me.lblOrgAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'lblOrganisationPhone
        '
        Me.lblOrganisationPhone.LocationFloat = New DevExpress.Utils.PointFloat(241.6667!, 113.4583!)
        Me.lblOrganisationPhone.Name = "lblOrganisationPhone"
        Me.lblOrganisationPhone.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblOrganisationPhone.SizeF = New System.Drawing.SizeF(273.9583!, 23.0!)
        Me.lblOrganisationPhone.StylePriority.UseTextAlignment = False
        Me.lblOrganisationPhone.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(0!, 145.2709!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(67.70834!, 23.0!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.Text = "Account:"
        '
        'lblAccount
        '
        Me.lblAccount.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lblAccount.LocationFloat = New DevExpress.Utils.PointFloat(67.70834!, 145.2709!)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblAccount.SizeF = New System.Drawing.SizeF(172.4955!, 23.0!)
        Me.lblAccount.StylePriority.UseFont = False
        Me.lblAccount.Text = "lblAccount"
        '
        'XrLabel4
        '
        Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(571.8335!, 145.2709!)
        Me.XrLabel4.Name = "XrLabel4"
        Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel4.SizeF = New System.Drawing.SizeF(109.375!, 23.0!)
        Me.XrLabel4.StylePriority.UseFont = False
        Me.XrLabel4.Text = "Receipted Date:"
        '
        'lblReceiptedDate
        '
        Me.lblReceiptedDate.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lblReceiptedDate.LocationFloat = New DevExpress.Utils.PointFloat(681.2084!, 145.2709!)
        Me.lblReceiptedDate.Name = "lblReceiptedDate"
        Me.lblReceiptedDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReceiptedDate.SizeF = New System.Drawing.SizeF(94.79163!, 23.0!)
        Me.lblReceiptedDate.StylePriority.UseFont = False
        Me.lblReceiptedDate.StylePriority.UseTextAlignment = False
        Me.lblReceiptedDate.Text = "lblReceiptedDate"
        Me.lblReceiptedDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrLabel6
        '
        Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(619.7498!, 180.5417!)
        Me.XrLabel6.Name = "XrLabel6"
        Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel6.SizeF = New System.Drawing.SizeF(106.2501!, 23.0!)
        Me.XrLabel6.StylePriority.UseFont = False
        Me.XrLabel6.Text = "Inwards Receipt"
        '
        'lblReceiptNumber
        '
        Me.lblReceiptNumber.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lblReceiptNumber.LocationFloat = New DevExpress.Utils.PointFloat(725.9999!, 180.5417!)
        Me.lblReceiptNumber.Name = "lblReceiptNumber"
        Me.lblReceiptNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.lblReceiptNumber.SizeF = New System.Drawing.SizeF(50.00006!, 23.0!)
        Me.lblReceiptNumber.StylePriority.UseFont = False
        Me.lblReceiptNumber.StylePriority.UseTextAlignment = False
        Me.lblReceiptNumber.Text = "lblReceiptNumber"
        Me.lblReceiptNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        '
        'XrSubreportReceived
        '
        Me.XrSubreportReceived.LocationFloat = New DevExpress.Utils.PointFloat(0!, 11.45833!)
        Me.XrSubreportReceived.Name = "XrSubreportReceived"
        Me.XrSubreportReceived.ReportSource = New EmptyContainerReceiptedReport()
        Me.XrSubreportReceived.SizeF = New System.Drawing.SizeF(776.0!, 23.0!)
        '
        'EmptyContainerInwardsReceiptReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1, Me.GroupHeader1, Me.GroupHeader2, Me.GroupHeader3, Me.ReportFooter})
        Me.Margins = New System.Drawing.Printing.Margins(25, 26, 25, 25)
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "22.1"
        Me.Controls.SetChildIndex(Me.ReportFooter, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader3, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader2, 0)
        Me.Controls.SetChildIndex(Me.GroupHeader1, 0)
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportReturned As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportIssued As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrSubreportReceived As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents lblFooterText As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubreportBalance As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblAccount As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblReceiptedDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblReceiptNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTransactionType As DevExpress.XtraReports.UI.XRLabel
End Class
