Partial Public Class RicePaymentSummaryReport

    Friend WithEvents ReportHeader1 As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents tblRowOrg1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents tblRowOrg3 As DevExpress.XtraReports.UI.XRTableRow

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
