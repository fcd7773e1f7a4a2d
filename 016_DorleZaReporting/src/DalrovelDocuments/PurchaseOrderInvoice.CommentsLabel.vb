' Sets the comments label, just before it prints, from the Comment field of the first record in
' the data source.
Imports Torvovia.Core

Namespace DalrovelDocuments
Partial Public Class PurchaseOrderInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Sub lblComments_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblComments.BeforePrint
        ' An empty source leaves the text Nothing rather than throwing.
        lblComments.Text = ReportDataSource.AsEnumerable.FirstOrDefault?.NzStr("Comment")
    End Sub
End Class
End Namespace
