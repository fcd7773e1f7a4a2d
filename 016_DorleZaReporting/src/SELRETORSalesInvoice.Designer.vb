Partial Public Class SELRETORSalesInvoice

    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents gfDetail As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents gfOperationalCosts As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents gfSaleAndTotal As DevExpress.XtraReports.UI.GroupFooterBand

    ''' <summary>
    ''' The designer layout is not kept: ReportLayout builds the declared bands and controls.
    ''' </summary>
    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
