' Spreads credit-note and debit-note amounts over the despatch rows of a profit-and-loss table,
' writing each row's share to "Total Credit" or "Total Debit". Unless the caller calculates profit
' itself, that share is also taken off the row's "Profit". Each method fetches note amounts for
' the table's distinct order IDs in batches, all within the given transaction, and merges them
' into one lookup table. It then groups the rows by order and, inside each order, by despatch
' reference and product code. Each group's amount is split across its rows in proportion to
' despatched quantity.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ProfitAndLossHelper
    Public Shared Sub ApplyCreditData(sysArgs As ISystemArguments, transaction As DbTransaction, ByRef dt As DataTable, calculateProfitExternally As Boolean)
        Dim dtCreditAmounts = New DataTable
        ' Order IDs are queried 2000 at a time, and Merge gathers every batch's rows into
        ' dtCreditAmounts.
        For Each creditIds In dt.AsEnumerable().Select(Function(row) row.NzInt("OrderID")).Distinct.InBatches(2000)
            dtCreditAmounts.Merge(New CreditNote(sysArgs, transaction).GetCreditAmounts(creditIds))
        Next
        For Each saleRows In dt.AsEnumerable.GroupBy(Function(dr) dr.NzInt("OrderID"))
            Dim salesId As Integer = saleRows(0).NzInt("OrderID")
            ' Rows flagged IsProduct are credits against specific products; the remaining rows are
            ' the order's other credit, which is shared out below.
            Dim nonPerishableCreditAmounts = dtCreditAmounts.AsEnumerable().Where(Function(row) row.NzInt("OrderID") = salesId AndAlso CBool(row("IsProduct")))
            Dim perishableCreditAmounts = dtCreditAmounts.AsEnumerable().Where(Function(row) row.NzInt("OrderID") = salesId AndAlso CBool(row("IsProduct")) = False)
            Dim totalNonPerishableCreditAmount As Decimal = nonPerishableCreditAmounts.Sum(Function(row) row.NzDec("CreditAmount"))

            Dim totalQty As Decimal = Nothing
            For Each resultsAdvices In saleRows.AsEnumerable().GroupBy(Function(row) New With {Key .despatchRef = row.NzStr("Despatch Ref"), Key .productCode = row.NzStr("Product Code")})

                Dim despatchId As Integer = resultsAdvices(0).NzInt("DespatchID")
                Dim productCode As String = resultsAdvices(0).NzStr("Product Code")
                Dim nonPerishableCreditAmountsForOrderProduct = nonPerishableCreditAmounts.Where(Function(row) row.NzInt("DespatchId") = despatchId And row.NzStr("ProductCode") = productCode)
                totalQty = nonPerishableCreditAmountsForOrderProduct.Sum(Function(row) row.NzDec("CreditQuantity"))
                Dim totalNonPerishableCreditAmountForOrderProduct As Decimal = Nothing
                Dim totalCreditForOrderProduct As Decimal = Nothing
                Dim perishableCreditAmountToApply As Decimal = Nothing
                ' A zero or negative product credit for the order would make the share below
                ' divide by zero or lose meaning, so those orders skip it and their rows get a
                ' credit of zero.
                If totalNonPerishableCreditAmount > 0 Then
                    totalNonPerishableCreditAmountForOrderProduct = nonPerishableCreditAmounts.Where(Function(row) row.NzInt("DespatchId") = despatchId And row.NzStr("ProductCode") = productCode).Sum(Function(row) row.NzDec("CreditAmount"))
                    ' Other credit is apportioned by this group's share of the order's product
                    ' credit. For example, 25 of 100 in product credit plus 40 in other credit
                    ' gives 10 more here, for a group total of 35.
                    perishableCreditAmountToApply = perishableCreditAmounts.Sum(Function(row) row.NzDec("CreditAmount")) * (totalNonPerishableCreditAmountForOrderProduct / totalNonPerishableCreditAmount)
                    totalCreditForOrderProduct = totalNonPerishableCreditAmountForOrderProduct + perishableCreditAmountToApply
                End If
                For Each row As DataRow In resultsAdvices
                    ' The factor is the row's despatched quantity over the credited quantity for
                    ' the despatch and product. With 3 of 6 credited, the row gets half of 35,
                    ' which is 17.5. When nothing was credited the factor is zero.
                    Dim factor As Decimal = If(totalQty = 0, 0, row.NzDec("Despatched Quantity") / totalQty)
                    row("Total Credit") = totalCreditForOrderProduct * factor
                    If calculateProfitExternally = False Then
                        ' The reduction happens only here, once per row, so calling this method
                        ' twice on the same table subtracts the credit twice.
                        row("Profit") -= row.NzDec("Total Credit")
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Debits follow the same batching and grouping as credits, but only IsProduct debit rows are
    ''' used, and no other amounts are shared out.
    ''' </summary>
    Public Shared Sub ApplyDebitData(sysArgs As ISystemArguments, transaction As DbTransaction, ByRef dt As DataTable, calculateProfitExternally As Boolean)
        Dim dtAmounts As New DataTable
        For Each creditIds In dt.AsEnumerable().Select(Function(row) row.NzInt("OrderID")).Distinct.InBatches(2000)
            dtAmounts.Merge(New DebitNote(sysArgs, transaction).GetDebitAmounts(creditIds))
        Next

        For Each orderRows In dt.AsEnumerable.GroupBy(Function(dr) dr.NzInt("OrderID"))
            Dim salesOrderId As Integer = orderRows(0).NzInt("OrderID")
            Dim nonPerishableAmounts = dtAmounts.AsEnumerable().Where(Function(row) row.NzInt("OrderID") = salesOrderId AndAlso CBool(row("IsProduct")))

            Dim totalNonPerishableDebitAmount = nonPerishableAmounts.Sum(Function(row) row.NzDec("DebitAmount"))

            Dim orderProductTotalQty As Decimal = Nothing
            For Each resultsAdvices In orderRows.AsEnumerable().GroupBy(Function(row) New With {Key .despatchRef = row.NzStr("Despatch Ref"), Key .productCode = row.NzStr("Product Code")})

                Dim despatchId As Integer = resultsAdvices(0).NzInt("DespatchID")
                Dim productCode As String = resultsAdvices(0).NzStr("Product Code")
                Dim nonPerishableCreditAmountsForOrderProduct = nonPerishableAmounts.Where(Function(row) row.NzInt("DespatchId") = despatchId And row.NzStr("ProductCode") = productCode)
                orderProductTotalQty = nonPerishableCreditAmountsForOrderProduct.Sum(Function(row) row.NzDec("DebitQuantity"))
                Dim totalCreditAmountForOrderProduct As Decimal = Nothing
                ' When the order's product debit is not positive, the group total stays zero and
                ' every row in it gets a debit of zero.
                If totalNonPerishableDebitAmount > 0 Then
                    totalCreditAmountForOrderProduct = nonPerishableAmounts.Where(Function(row) row.NzInt("DespatchId") = despatchId And row.NzStr("ProductCode") = productCode).Sum(Function(row) row.NzDec("DebitAmount"))

                End If
                For Each row As DataRow In resultsAdvices
                    ' Same proportional split as for credits, this time by debited quantity. For
                    ' example, 2 despatched against 4 debited gives half the group's debit.
                    Dim factor As Decimal = If(orderProductTotalQty = 0, 0, row.NzDec("Despatched Quantity") / orderProductTotalQty)
                    row("Total Debit") = totalCreditAmountForOrderProduct * factor
                    If calculateProfitExternally = False Then
                        row("Profit") -= row.NzDec("Total Debit")
                    End If
                Next
            Next
        Next
    End Sub
End Class
