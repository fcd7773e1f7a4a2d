''' <summary>
''' As the detail table row prints, fills each cell with the value that GetCurrentRow's dictionary
''' holds under the cell's Tag.
''' </summary>
Public Class XtraReportUsingExpandoObjects_XRTable

    Private Sub XrTableDetail_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableDetail.BeforePrint

    End Sub

    Private Sub XrTableDetailRow_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrTableDetailRow.BeforePrint
        Dim expando As IDictionary(Of String, Object) = GetCurrentRow()
        Dim currentRow = CType(sender, DevExpress.XtraReports.UI.XRTableRow)
        For Each cell As DevExpress.XtraReports.UI.XRTableCell In currentRow.Cells
            ' The cell's Tag must be a key in the dictionary, and its value must not be Nothing,
            ' or this line throws.
            cell.Text = expando(cell.Tag).ToString()
        Next
    End Sub

End Class
