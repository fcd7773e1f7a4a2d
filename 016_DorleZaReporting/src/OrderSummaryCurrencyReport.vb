' Before the order-count label prints, its caption is set to the current row's currency code
' followed by a fixed phrase.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects

Public Class OrderSummaryCurrencyReport

  Private Sub lblNumberOfOrders_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblNumberOfOrders.BeforePrint
    ' A null CurrencyCode becomes Nothing, which String.Format renders as empty, leaving " -
    ' Number of Orders:".
    Dim sCurrencyCode As String = CType(GetCurrentColumnValue("CurrencyCode"), String)

    CType(sender, DevExpress.XtraReports.UI.XRLabel).Text = String.Format("{0} - Number of Orders:", sCurrencyCode)
  End Sub

End Class
