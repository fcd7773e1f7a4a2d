Namespace DalrovelDocuments
Partial Public Class PurchaseOrderInvoice

    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents cellGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTotalInclGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationAbnNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
End Namespace
