' Builds the card; its whole layout comes from InitializeComponent, and the constructor adds
' nothing further.
Imports DevExpress.XtraCharts
Imports DevExpress.DataAccess.ConnectionParameters
Imports Microsoft.VisualBasic
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports Torvovia.Core

Public Class ProofPalletCard
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
