Partial Public Class RiceRemittanceAdvice

    Friend WithEvents ReportHeader1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents tblRowOrg1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellGrowerCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellGrowerDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellSeasonCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgEmail As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrgPhone As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
