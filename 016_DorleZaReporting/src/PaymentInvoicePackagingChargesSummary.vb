''' <summary>
''' PaymentInvoicePackagingChargesSummary: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class PaymentInvoicePackagingChargesSummary
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property RoundKgs As Boolean

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
