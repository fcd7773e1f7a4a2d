' Builds the data table behind a rice grower payment invoice. The public method picks a
' remittance-advice query by payment type, filtered to the invoice's payment account and to dates
' on or before the invoice date. The result is collapsed to at most one row per payment account,
' planting and type, and year-to-date payment figures are then added. The grouping step edits and
' removes rows of the table it is given and returns that same table.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Namespace InvoiceDataProviders
    Public Class RiceGrowerPaymentInvoiceDataProvider

        Public Shared Function FetchRiceGrowerPaymentInvoiceDataSource(sysArgs As ISystemArguments, paymentTypeId As Integer, paymentInvoice As PaymentInvoice) As DataTable
            Dim sourceTable As New DataTable()
            ' Any other payment type leaves the table empty before year-to-date figures are added.
            Select Case paymentTypeId

                Case PaymentType.PaymentTypeIndex.BinAdvance
                    Dim fa As New vw_RiceBinAdvanceRemittanceAdvice.FilterArguments()
                    fa.InvoiceDate("<=") = paymentInvoice.InvoiceDate
                    fa.PaymentAccountId("=") = paymentInvoice.PaymentAccountId
                    sourceTable = (New vw_RiceBinAdvanceRemittanceAdvice(sysArgs, Nothing)).GetBinAdvanceInfoForInvoice(fa)
                    sourceTable = GroupToPlantingAndPaymentAccount(paymentInvoice, sourceTable)
                Case PaymentType.PaymentTypeIndex.Progress
                    Dim fa As New PaymentInvoice.FilterArguments()
                    fa.InvoiceDate("<=") = paymentInvoice.InvoiceDate
                    fa.PaymentAccountId("=") = paymentInvoice.PaymentAccountId
                    ' Also restricts the joined payment rows to progress payments.
                    fa.AddParameter("[dbo].[PaymentAccountPayment]", "PaymentTypeId", CInt(PaymentType.PaymentTypeIndex.Progress))
                    sourceTable = (New vw_RiceProgressRemittanceAdvice(sysArgs, Nothing)).GetProgessInfoForInvoice(fa)
                    sourceTable = GroupToPlantingAndPaymentAccount(paymentInvoice, sourceTable)
            End Select
            sourceTable = vw_RicePaymentsYtdRemittanceAdvice.AddPaymentsYtdToDataTable(sysArgs, paymentInvoice, sourceTable)
            Return sourceTable
        End Function

        Private Shared Function GroupToPlantingAndPaymentAccount(paymentInvoice As PaymentInvoice, sourceTable As DataTable) As DataTable
            Dim results As New List(Of DataRow)
            Dim dataGrouped = sourceTable.AsEnumerable().GroupBy(Function(dr) New With {Key .PaymentAccountId = dr.NzInt("PaymentAccountId"), Key .PlantingId = dr.NzInt("PlantingId"), Key .Type = dr.NzStr("Type")})
            For Each itemRows In dataGrouped
                ' A row already tied to this invoice is kept, and every other row in its group is
                ' dropped.
                Dim row = itemRows.AsEnumerable().Where(Function(dr) dr.NzInt("PaymentInvoiceId") = CInt(paymentInvoice.ID)).FirstOrDefault()
                If row IsNot Nothing Then
                    results.AddRange(itemRows.Except({row}))
                Else
                    ' Otherwise the newest row is kept with a zero amount. For example, with rows
                    ' created at times 1, 2 and 3 and none on this invoice, the time 3 row stays
                    ' with TotalToPay 0 and the other two go.
                    Dim maxCreatedDateRow = itemRows.OrderByDescending(Function(dr) dr.Nz(Of DateTime)("CreatedDateTime", Constants.EmptyDateValue)).First()
                    maxCreatedDateRow("TotalToPay") = 0
                    results.AddRange(itemRows.Except({maxCreatedDateRow}))
                End If
                ' This can also remove the row kept above, such as a newest row just zeroed, which
                ' leaves the group with no rows.
                results.AddRange(itemRows.AsEnumerable().Where(Function(dr) dr.NzDec("ReceivedTce") = 0 And dr.NzDec("SoldTce") = 0 And dr.NzDec("TotalToPay") = 0 And dr.NzDec("SalesTotal") = 0))
            Next
            ' Removal waits until every group is checked. A row may be listed twice, and the index
            ' check skips one that is already removed.
            results.ForEach(Sub(dr)
                                If sourceTable.Rows.IndexOf(dr) >= 0 Then sourceTable.Rows.Remove(dr)
                            End Sub)
            Return sourceTable
        End Function


    End Class
End Namespace
