Imports System.Data.Common
Imports DorleZa.Payments

''' <summary>
''' 003 payments: a grower payment made for a pay run by PaymentCreator, and its lines reversed by the next
''' payment of the group.
''' </summary>
Public Module Payments

    ''' <summary>
    ''' payment &lt;pricing.csv&gt;: makes a grower (payment group and account, supplier module, planting, receipt),
    ''' a pay run and a received payment of the group in it; PaymentCreator.CreatePaymentUsingTransaction
    ''' writes the payment's invoice and lines from the pricing rows of the file (the columns the payment
    ''' screen's pricing data source gives, one row a product); then the group's payment in the next pay run, a
    ''' day later, reverses the first one's lines by PaymentCreator.ReversePaymentInvoiceLines (the grower's
    ''' receipt and planting no longer meet in any pack). Writes each payment's invoice lines.
    ''' </summary>
    Public Function Payment(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: payment <pricing.csv>")
            Return 2
        End If
        Dim lines = IO.File.ReadAllLines(args(0)).Where(Function(l) l.Trim().Length > 0).ToList()

        ' The pricing rows, read before the grower is made; then each is for the grower's account, planting and receipt.
        Dim pricing As New DataTable()
        For Each column In lines(0).Split(","c)
            pricing.Columns.Add(column.Trim(), If(column.Trim().EndsWith("Id"), GetType(Integer), GetType(Decimal)))
        Next
        For Each column In {"PaymentAccountId", "PlantingId", "InwardsReceiptId"}
            pricing.Columns.Add(column, GetType(Integer))
        Next
        For Each line In lines.Skip(1)
            pricing.Rows.Add(line.Split(","c).Select(Function(v) CObj(v.Trim())).ToArray())
        Next

        Dim stamp As String = Now.ToString("MMddHHmmss")
        Dim groupId = PackingLine.Insert(sysArgs, "PaymentGroup", "PaymentGroupCode", "GRP" & stamp, "PaymentGroupDescription", "Growers")
        Dim accountId = PackingLine.Insert(sysArgs, "PaymentAccount", "PaymentAccountCode", "ACC" & stamp, "PaymentAccountDescription", "Grower " & stamp, "PaymentGroupId", groupId, "IncludeInwardsReceipts", 1)
        Dim moduleId = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierModuleCode", "M" & stamp, "SupplierModuleDescription", "Block A")
        Dim plantingId = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", moduleId, "PlantingCode", "PL" & stamp)
        Dim receiptId = PackingLine.Insert(sysArgs, "InwardsReceipt", "InwardsReceiptNumber", "R" & stamp)
        For Each row As DataRow In pricing.Rows
            row("PaymentAccountId") = accountId
            row("PlantingId") = plantingId
            row("InwardsReceiptId") = receiptId
        Next

        Dim first = NewPayment(sysArgs, "A" & stamp.Substring(3), groupId, Today)
        Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) PaymentCreator.CreatePaymentUsingTransaction(sysArgs, tx, first, pricing), False).ThrowIfError()
        WriteLines(sysArgs, "payment " & first.ID & " of pay run A" & stamp.Substring(3), CInt(first.ID))

        Dim second = NewPayment(sysArgs, "B" & stamp.Substring(3), groupId, Today.AddDays(1))
        Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx As DbTransaction) PaymentCreator.ReversePaymentInvoiceLines(sysArgs, tx, second), False).ThrowIfError()
        WriteLines(sysArgs, "payment " & second.ID & " of pay run B" & stamp.Substring(3) & ", reversing it", CInt(second.ID))
        WriteLines(sysArgs, "payment " & first.ID & ", reversed", CInt(first.ID))
        Return 0
    End Function

    ''' <summary>A pay run and its received payment of the group, as the pay run screen adds them.</summary>
    Public Function NewPayment(ByVal sysArgs As ISystemArguments, ByVal payRunNumber As String, ByVal groupId As Integer, ByVal paymentDate As Date) As PaymentAccountPayment
        Dim payRun As New PaymentRun(sysArgs) With {.PaymentRunNumber = payRunNumber}
        payRun.SaveRecord().ThrowIfError()
        Dim pap As New PaymentAccountPayment(sysArgs)
        pap.AddNew()
        pap.PaymentRunId = CInt(payRun.ID)
        pap.PaymentGroupId = groupId
        pap.PaymentDate = paymentDate
        pap.PaymentTypeId = PaymentType.PaymentTypeIndex.Received
        pap.PaymentStatusId = PaymentStatus.PaymentStatusIndex.Unprocessed
        pap.SaveRecord().ThrowIfError()
        Return pap
    End Function

    Private Sub WriteLines(ByVal sysArgs As ISystemArguments, ByVal title As String, ByVal paymentAccountPaymentId As Integer)
        Console.WriteLine(title & ":")
        Using cmd = sysArgs.Db.GetSqlStringCommand("SELECT PaymentInvoice.InvoiceNumber, PaymentInvoiceLine.PaymentInvoiceLineId, PaymentInvoiceLine.ProductId, PaymentInvoiceLine.Quantity, PaymentInvoiceLine.PaymentDue, PaymentInvoiceLine.OverridePaymentInvoiceLineId FROM PaymentInvoice INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId WHERE PaymentInvoice.PaymentAccountPaymentId = @PaymentAccountPaymentId ORDER BY PaymentInvoiceLine.PaymentInvoiceLineId")
            sysArgs.Db.AddInParameter(cmd, "PaymentAccountPaymentId", DbType.Int32, paymentAccountPaymentId)
            For Each row As DataRow In sysArgs.Db.ExecuteDataSet(cmd).Tables(0).Rows
                Console.WriteLine(String.Format("  invoice {0} line {1}: product {2}, quantity {3:0.##}, payment due {4:0.00}, overridden by {5}", row.ItemArray))
            Next
        End Using
    End Sub

End Module
