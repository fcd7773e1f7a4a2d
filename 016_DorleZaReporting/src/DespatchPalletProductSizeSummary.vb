''' <summary>
''' DespatchPalletProductSizeSummary: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class DespatchPalletProductSizeSummary
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
