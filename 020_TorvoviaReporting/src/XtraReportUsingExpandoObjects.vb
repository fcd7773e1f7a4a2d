''' <summary>
''' Before each detail band prints, sets each label's text to the value that GetCurrentRow's
''' dictionary holds under that label's Tag.
''' </summary>
Public Class XtraReportUsingExpandoObjects
    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        Dim expando As IDictionary(Of String, Object) = GetCurrentRow()
        Dim currentBand = CType(sender, DevExpress.XtraReports.UI.DetailBand)
        ' Every control in the band must be an XRLabel, or the loop's cast throws.
        For Each ctrl As DevExpress.XtraReports.UI.XRLabel In currentBand.Controls
            ctrl.Text = expando(ctrl.Tag).ToString()
        Next
    End Sub
End Class
