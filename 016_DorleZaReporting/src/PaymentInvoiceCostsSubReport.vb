' Lays out the payment invoice cost lines from a DataTable data source and works out a per-group
' rate as total divided by quantity. The group header's BeforePrint runs first: it drops the GST
' and quantity/rate columns when the data does not need them, clears freight rows, then resizes
' what is left. The three lblRate summary handlers share the quantity and total fields: reset
' clears them, each row adds to them, and get-result divides them. PackrunId must be set by the
' caller before the two packrun lookups are used.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core


Public Class PaymentInvoiceCostsSubReport
    Private _sysArgs As IsystemArguments
    Private _useAlternativePaymentInvoice As Boolean
    Public Property PackrunId As Integer
    Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        ' The flag is read once here, so registry changes made later are not seen by this
        ' instance.
        _useAlternativePaymentInvoice = Registry.AppReg(_sysArgs).UseAlternativePaymentInvoice

    End Sub

    Private ReadOnly Property ReportData As DataTable
        Get
            ' Assumes the data source is a DataTable; the group header handler rewrites its rows
            ' in place.
            Return DataSource
        End Get
    End Property

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim dataTable = ReportData.AsEnumerable().ToList()
        ' GST columns go only when no row is GST applicable; the matching cell is removed from the
        ' header, detail and footer so all three tables keep the same layout.
        If (dataTable.Where(Function(x) CBool(x("GSTApplicable"))).Count = 0) Then
            tblHeader.Rows(0).Cells.Remove(lblHeaderSubTotal)
            tblDetail.Rows(0).Cells.Remove(lblSubTotal)
            tblFooter.Rows(0).Cells.Remove(lblFooterSubTotal)

            tblHeader.Rows(0).Cells.Remove(lblHeaderGST)
            tblDetail.Rows(0).Cells.Remove(lblGST)
            tblFooter.Rows(0).Cells.Remove(lblFooterGST)
        End If

        ' A single row with ShowCostDetailOnInvoice false hides method, quantity and rate for
        ' every row.
        If (dataTable.Any(Function(x) Not CBool(x("ShowCostDetailOnInvoice")))) Then
            lblMethodHeader.Visible = False
            lblMethod.Visible = False

            tblHeader.Rows(0).Cells.Remove(lblQuantityHeader)
            tblDetail.Rows(0).Cells.Remove(lblQuantity)
            tblFooter.Rows(0).Cells.Remove(lblQuantityFooter)

            tblHeader.Rows(0).Cells.Remove(lblRateHeader)
            tblDetail.Rows(0).Cells.Remove(lblRate)
            tblFooter.Rows(0).Cells.Remove(lblRateFooter)
        End If

        ' Freight rows get a blank method and zero quantity before the detail prints, so
        ' lblQuantity_BeforePrint hides their quantity.
        For Each row As DataRow In DirectCast(DataSource, DataTable).Rows
            If row.NzStr("CostTypeDescription") = "OUT OF TOWN FREIGHT" Then
                row("ChargeMethodDescription") = ""
                row("Quantity") = 0.0
            End If
        Next

        ResizeColumns()
        If (_useAlternativePaymentInvoice) Then
            XrTableCell7.Text = "Cost Type - Deductions"
        End If
    End Sub

    Private Sub ResizeColumns()
        'reformats GST columns
        If (tblHeader.Rows(0).Cells.Count = 3) Then
            ResizeRow(tblHeader.Rows(0))
            ResizeRow(tblDetail.Rows(0))
            ResizeRow(tblFooter.Rows(0))
        End If
    End Sub

    Private Sub ResizeRow(tableRow As XRTableRow)
        ' Batching the two width changes lets the table lay itself out once.
        tableRow.Table.BeginInit()
        tableRow.Cells(2).WidthF = 100
        tableRow.Cells(1).WidthF = 70
        tableRow.Table.EndInit()
    End Sub

    ''' <summary>
    ''' Running sums for the lblRate custom summary, cleared on each summary reset.
    ''' </summary>
    Dim quantity As Decimal
    Dim total As Decimal
    Private Sub lblRate_SummaryGetResult(sender As Object, e As SummaryGetResultEventArgs) Handles lblRate.SummaryGetResult
        Try
            ' For example, a total of 500 over a quantity of 200 gives 2.5; a zero quantity throws
            ' and the result becomes Nothing.
            e.Result = Decimal.Divide(total, quantity)
        Catch ex As Exception
            e.Result = Nothing
        End Try

        Try
            ' For local arrangement rows the rate shows as a percentage with two decimals, such as
            ' 0.125 shown as 12.50 %.
            If (GetCurrentColumnValue("ChargeMethodID") = ChargeMethod.ChargeMethodIndex.LocalArrangement) Then
                e.Result = String.Format("{0:p2}", e.Result)
            End If
        Catch ex As Exception

        End Try
        ' Marking the event handled makes the cell show this result instead of the built-in
        ' summary.
        e.Handled = True
    End Sub

    Private Sub lblRate_SummaryReset(sender As Object, e As EventArgs) Handles lblRate.SummaryReset
        quantity = Nothing
        total = Nothing
    End Sub

    Private Sub lblRate_SummaryRowChanged(sender As Object, e As EventArgs) Handles lblRate.SummaryRowChanged
        ' A DBNull quantity or total throws here.
        quantity += Convert.ToDouble(GetCurrentColumnValue("Quantity"))
        total += Convert.ToDouble(GetCurrentColumnValue("Total"))
    End Sub

    Private Sub lblRate_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles lblRate.BeforePrint
        Try
            If (GetCurrentColumnValue("ChargeMethodID") = ChargeMethod.ChargeMethodIndex.LocalArrangement) Then
                lblRate.Text = String.Format("{0:p2}", lblRate.Text)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblQuantity_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles lblQuantity.BeforePrint
        Try
            ' Cancelling the print leaves the quantity blank for zero-quantity rows, including the
            ' freight rows zeroed in the group header.
            If (GetCurrentColumnValue("Quantity") = 0) Then
                e.Cancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ghDetail_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles ghDetail.BeforePrint

    End Sub

    ''' <summary>
    ''' Sums TippedWeight over the packrun's rows; no rows or any error returns Nothing, which is 0
    ''' for a Decimal.
    ''' </summary>
    Private Function GetPackrunTippedWeight() As Decimal
        Try
            Dim args As New vw_RunPackoutTipped.FilterArguments
            args.PackrunId("=") = PackrunId
            Dim dt = New vw_RunPackoutTipped(_sysArgs, Nothing).ListAsDataTable(args)
            If dt.Rows.count = 0 Then Throw New Exception
            Return dt.AsEnumerable.Sum(Function(row) row.NzDec("TippedWeight"))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Takes the highest distinct Rate for the packrun; no rows or any error gives 0.
    ''' </summary>
    Private Function GetPackrunThroughPutChargeRate() As Decimal
        Try
            Dim args As New vw_PackrunInvoiceThroughputTippedPallet.FilterArguments
            args.PackrunId("=") = PackrunId
            Dim dt = New vw_PackrunInvoiceThroughputTippedPallet(_sysArgs, Nothing).ListAsDataTable(args)
            If dt.Rows.count = 0 Then Throw New Exception
            Return dt.AsEnumerable.Select(Function(row) CDec(row("Rate"))).Distinct().Max()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
