''' <summary>
''' RiceSalesInvoiceSubCosts: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class RiceSalesInvoiceSubCosts
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents lblDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAmount As DevExpress.XtraReports.UI.XRTableCell

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
