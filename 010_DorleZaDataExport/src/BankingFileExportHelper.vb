' Shared helpers for the banking exporters. One loads the payment lines for a set of payment
' invoice ids as a DataTable. Two others stamp or clear the exported flag, file name and time on
' each PaymentInvoice record. BnzBankingExport calls FetchPaymentLines before building its file,
' and calls SetRecordsToExported only after the file has been written.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class BankingFileExportHelper

    Public Shared Function FetchPaymentLines(sysArgs As ISystemArguments, paymentInvoiceIds As IEnumerable(Of Integer)) As DataTable
        Dim args As New vw_ExportPaymentLines.FilterArguments

        ' With no ids, the filter gets the single PaymentInvoiceId -2 instead of an empty
        ' PaymentInvoiceIds list.
        If paymentInvoiceIds.Count = 0 Then
            args.PaymentInvoiceId = -2
        Else
            args.PaymentInvoiceIds = paymentInvoiceIds.ToList
        End If

        Dim vwPaymentInvoiceLines As New vw_ExportPaymentLines(sysArgs, Nothing)

        Return vwPaymentInvoiceLines.ListAsDataTable(args)

    End Function

    ''' <summary>
    ''' One PaymentInvoice object is reused to open, flag and save each id in turn. The first
    ''' failing open or save stops the loop and its result is returned. Invoices saved before that
    ''' point are not reverted here. An empty id list returns Success without touching any record.
    ''' </summary>
    Public Shared Function SetRecordsToExported(sysArgs As ISystemArguments, paymentInvoiceIds As IEnumerable(Of Integer), exportedFileName As String, exportedDate As Date) As IMethodResult

        'PaymentInvoice
        Dim paymentInvoice As New PaymentInvoice(sysArgs)

        Dim openResult As IMethodResult
        Dim saveResult As IMethodResult

        For Each paymentInvoiceId In paymentInvoiceIds

            openResult = paymentInvoice.OpenRecord(paymentInvoiceId)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return openResult
            End If

            paymentInvoice.ExportedToBanking = True
            paymentInvoice.ExportedFile = exportedFileName
            paymentInvoice.ExportedTime = exportedDate
            saveResult = paymentInvoice.SaveRecord

            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
            End If

        Next

        paymentInvoice = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Does the reverse of SetRecordsToExported: it clears the flag, file name and time on each
    ''' invoice. It stops at the first failure in the same way and returns Success for an empty
    ''' list.
    ''' </summary>
    Public Shared Function SetRecordsToUnexported(sysArgs As ISystemArguments, paymentInvoiceIds As IEnumerable(Of Integer)) As IMethodResult

        'PaymentInvoice
        Dim paymentInvoice As New PaymentInvoice(sysArgs)

        Dim openResult As IMethodResult
        Dim saveResult As IMethodResult

        For Each paymentInvoiceId In paymentInvoiceIds

            openResult = paymentInvoice.OpenRecord(paymentInvoiceId)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return openResult
            End If

            paymentInvoice.ExportedToBanking = False
            paymentInvoice.ExportedFile = String.Empty
            paymentInvoice.ExportedTime = String.Empty
            saveResult = paymentInvoice.SaveRecord

            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
            End If

        Next

        paymentInvoice = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

End Class
