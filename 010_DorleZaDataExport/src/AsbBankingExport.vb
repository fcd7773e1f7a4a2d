' Builds an ASB online banking CSV file with one payment line per payment invoice, from a table of
' payment rows. ExportData collects the distinct positive invoice IDs and has FetchInvoiceData
' load their payment lines into _paymentLines. CreateDetailLines then builds one detail line per
' invoice from those rows, and WriteOutputFile writes the lines and records _exportedFileName and
' _exportedDate. The IDs, file name and date then go to
' BankingFileExportHelper.SetRecordsToExported, whose result is returned. The order matters
' because each step reads fields that the step before it sets.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AsbBankingExport
    Implements IBankingExport
    Private _sysArgs As ISystemArguments
    Private _paymentLines As DataTable
    ''' <summary>
    ''' Running total in cents, increased by each detail line's rounded amount in CreateDetailLine.
    ''' </summary>
    Private _batchTotalAmount As Decimal = 0
    ''' <summary>
    ''' Set to the number of detail lines actually produced, which can be lower than the number of
    ''' invoice IDs.
    ''' </summary>
    Private _transactionCount As Integer = 0
    Private _branchHashTotal As String = ""
    Private _accountNumberHashTotal As String = ""
    Private _hashTotal As Double = 0
    ''' <summary>
    ''' Both export fields are filled by WriteOutputFile and passed to SetRecordsToExported; the
    ''' initial Now is replaced when the file is named.
    ''' </summary>
    Private _exportedFileName As String = ""
    Private _exportedDate As Date = Now

    Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Function ExportData(paymentDt As DataTable) As IMethodResult Implements IBankingExport.ExportData
        Try
            'list of unique invoiceIds in the data table 
            Dim paymentDesc = From r In paymentDt Where r.NzInt("ID") > 0
            Dim uniqueIds = (From row In paymentDesc Select row.NzInt("ID")).Distinct
            'load invoice data for entire result collection
            FetchInvoiceData(uniqueIds)

            Dim exportLines As New List(Of String)
            exportLines.AddRange(CreateDetailLines(uniqueIds))
            WriteOutputFile(exportLines, Registry.AppReg(_sysArgs).BankingExportFilePath)

            Return BankingFileExportHelper.SetRecordsToExported(_sysArgs, uniqueIds, _exportedFileName, _exportedDate)

        Catch ex As Exception
            ' Any exception stops the whole export and returns its message as an error result, for
            ' example a failed bank-detail check on one invoice or an empty result.
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    Private Sub FetchInvoiceData(paymentInvoiceIds As IEnumerable(Of Integer))
        _paymentLines = BankingFileExportHelper.FetchPaymentLines(_sysArgs, paymentInvoiceIds)
    End Sub

    Private Function CreateDetailLines(paymentInvoiceIds As IEnumerable(Of Integer)) As List(Of String)
        Dim outputLines As New List(Of String)
        For Each paymentInvoiceId As Integer In paymentInvoiceIds
            'The data table already contains a row for each data line.
            Dim formattedValues = From line In _paymentLines Where line.NzInt("PaymentInvoiceId") = paymentInvoiceId
            Dim lines = formattedValues

            If lines.Count > 0 Then
                outputLines.Add(CreateDetailLine(paymentInvoiceId, lines))
            End If
        Next
        _transactionCount = outputLines.Count
        Return outputLines
    End Function

    Private Function CreateDetailLine(invoiceId As Integer, lines As IEnumerable(Of DataRow)) As String
        ' Only the first row supplies bank, name and reference details, while every matching row
        ' contributes to the supplier total.
        Dim row As DataRow = lines.ElementAtOrDefault(0)
        ' Fields in order: truncated account name, today's date, other-party account, cents,
        ' other-party particulars/code/reference, originator account, originator
        ' particulars/code/reference, AccountName.
        Dim sFmt As String = "{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}"
        Dim errMessage As String = ValidateAccountDetails(row)
        If Not String.IsNullOrEmpty(errMessage) Then
            Throw New Exception(errMessage)
        End If
        Dim rgx As New System.Text.RegularExpressions.Regex("[^0-9]")
        ' For example, Bank "12", Branch "3456", AccountNo "0123456" and Suffix "00" become
        ' "123456012345600" once non-digits are stripped below.
        Dim tempPartyAccount As String = CStr(row("Bank")) & CStr(row("Branch")) & CStr(row("AccountNo")) & CStr(row("Suffix"))
        Dim tempOriginatorName As String = row("BankAccountName")
        If tempOriginatorName.Length > 20 Then
            tempOriginatorName = tempOriginatorName.Substring(0, 20)
        End If
        Dim partyAccount As String = rgx.Replace(tempPartyAccount, "")

        Dim originatorAccount As String = $"{row.NzStr("EntityBank")}{row.NzStr("EntityBranch")}{row.NzStr("EntityAccountNo")}{row.NzStr("EntitySuffix")}"
        Dim totalAmount As Decimal = 0

        'get account type, invoiceId from first line
        Dim invoiceDate = row.NzDate("InvoiceDate").Value
        ' The rate is a percentage (divided by 100 below) and is floored at 0.001, so a zero rate
        ' still yields a tiny positive GST.
        Dim gstRateApplicable As Decimal = Math.Max(0.001, (New GSTRate(_sysArgs)).GetGstRateByDate(invoiceDate))
        Dim applyGstToEntireInvoice As Boolean = Registry.AppReg(_sysArgs).ApplyGstToEntireInvoice

        Dim originatorName As String = row.NzStr("AccountName")
        Dim supplierTotal As Decimal = 0
        Dim supplierGTotal As Decimal = 0
        Dim supplierGstTotal As Decimal = 0
        Dim costsGstTotal As Decimal = 0
        Dim invoice As New PaymentInvoice(_sysArgs)
        invoice.OpenRecord(invoiceId)
        Dim OtherPartyReferenceVl As String = GetVariableLine(row.NzInt("OtherPartyReferenceEnumId"), row, "OtherPartyReference", invoice)
        Dim OtherPartyCodeVl As String = GetVariableLine(row.NzInt("OtherPartyCodeEnumId"), row, "OtherPartyCode", invoice)
        Dim OtherPartyParticularsVl As String = GetVariableLine(row.NzInt("OtherPartyParticularsEnumId"), row, "OtherPartyParticulars", invoice)
        Dim OriginatorPartyCodeVl As String = GetVariableLine(row.NzInt("OriginatorPartyCodeEnumId"), row, "OriginatorPartyCode", invoice)
        Dim OriginatorPartyReferenceVl As String = GetVariableLine(row.NzInt("OriginatorPartyReferenceEnumId"), row, "OriginatorPartyReference", invoice)
        Dim OriginatorPartyParticularsVl As String = GetVariableLine(row.NzInt("OriginatorPartyParticularsEnumId"), row, "OriginatorPartyParticulars", invoice)
        Dim OriginatorNameVl As String = row.NzStr("OriginatorName")

        supplierTotal = lines.Sum(Function(line) line.NzDec("Total"))

        Dim costsInvoice As New PaymentInvoice()
        costsInvoice.OpenRecord(invoiceId)
        ' Grouping by cost type does not change the result: every cost line's Total is added
        ' exactly once.
        For Each group In costsInvoice.PaymentInvoiceCostLines.GroupBy(Function(cl) cl.CostTypeId)
            costsGstTotal += group.Sum(Function(cl) cl.Total)
        Next
        ' With a 15 percent rate and costs of 100, the GST is 15, and costsGstTotal becomes 115
        ' when GST applies to the whole invoice.
        supplierGstTotal = costsGstTotal * (gstRateApplicable / 100)
        If applyGstToEntireInvoice Then
            costsGstTotal += supplierGstTotal
        End If

        Dim gstTotal As Decimal = supplierTotal * (gstRateApplicable / 100)
        If applyGstToEntireInvoice Then
            supplierTotal += gstTotal
            ' The GST just added is taken back off when the GST-applicable setting is on and the
            ' supplier's entity is not GST applicable.
            If Registry.AppReg(_sysArgs).EnableGSTApplicable AndAlso costsInvoice.Supplier.Entity.GstApplicable = False Then supplierTotal -= gstTotal
        End If
        'Deduct the costs which are not directly bill to grower but sub-totaled in "grower total" as well
        totalAmount = supplierTotal - costsGstTotal

        ' For example, supplier rows totalling 1000 and costs of 100 at 15 percent give 1150 - 115
        ' = 1035, which becomes 103500 cents.
        totalAmount = totalAmount * 100 'Convert to cents - the ASB File expects the number of cents
        ' CInt rounds halves to the nearest even number, so 123456.5 cents becomes 123456.
        _batchTotalAmount += CInt(totalAmount)

        'get credit account, invoicenumber
        sFmt = String.Format(sFmt, tempOriginatorName, String.Format("{0:dd/MM/yy}", Now), partyAccount, CInt(totalAmount), OtherPartyParticularsVl, OtherPartyCodeVl, OtherPartyReferenceVl, originatorAccount, OriginatorPartyParticularsVl, OriginatorPartyCodeVl, OriginatorPartyReferenceVl, originatorName)
        Return sFmt
    End Function
    ''' <summary>
    ''' Selector IDs 1 to 5 pick a supplier, pool or invoice-number value; any other ID, including
    ''' 0, reads the column named by defaultValueField. The result is cut to 12 characters.
    ''' </summary>
    Private Function GetVariableLine(ByVal id As Integer, line As DataRow, ByVal defaultValueField As String, invoice As PaymentInvoice) As String
        Dim result As String = ""
        Select Case id
            Case 1
                result = line("SupplierCode")
            Case 2
                result = line("SupplierDescription")
            Case 3
                result = line("PaymentPoolCode")
            Case 4
                result = line("PaymentPoolDescription")
            Case 5
                result = invoice.InvoiceNumber
            Case Else
                result = line(defaultValueField)
        End Select
        If result.Length > 12 Then
            result = result.Substring(0, 12)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns an empty string when the row passes. Otherwise it returns all problems joined, each
    ''' ending in CrLf; the four bank parts share a single message.
    ''' </summary>
    Private Function ValidateAccountDetails(row As DataRow) As String
        'validate account settings

        Dim hasError As Boolean = False

        Dim bankError As String = String.Empty
        If String.IsNullOrEmpty(row.NzStr("Bank")) Then
            hasError = True
        End If
        If String.IsNullOrEmpty(row.NzStr("Branch")) Then
            hasError = True
        End If
        If String.IsNullOrEmpty(row.NzStr("AccountNo")) Then
            hasError = True
        End If
        If String.IsNullOrEmpty(row.NzStr("Suffix")) Then
            hasError = True
        End If

        If hasError Then
            bankError = $"Incomplete bank details for grower {row("SupplierDescription")}.{vbCrLf}"
        End If
        If String.IsNullOrEmpty(row.NzStr("AccountName")) Then
            bankError &= $"Account name not set for grower {row("SupplierDescription")}.{vbCrLf}"
        End If
        ' An originator name that is empty or "N/A" counts as missing, and is an error only when
        ' GroupingOriginatorName is also empty.
        If String.IsNullOrEmpty(row.NzStr("OriginatorName")) OrElse
            row.NzStr("OriginatorName") = "N/A" Then
            If String.IsNullOrEmpty(row.NzStr("GroupingOriginatorName")) Then
                bankError &= $"Originator name not set for online banking codes {row("BankingCode")}.{vbCrLf}"
            End If
        End If

        Return bankError
    End Function

    Private Sub WriteOutputFile(outputLines As List(Of String), filePath As String)
        ' The name puts the time before the date, so 14:05:09 gives a name beginning "ASB Online
        ' Banking File 140509 ".
        Dim fileName As String = String.Format("ASB Online Banking File {0}.csv", Now.ToString("HHmmss ddMMyyyy"))
        Dim pathAndFileName As String = ""

        ' These are recorded before the empty-output check, so they change even when no file is
        ' written.
        _exportedFileName = fileName
        _exportedDate = Now

        If outputLines.Count = 0 Then
            Throw New ApplicationException("No data to export.")
        End If
        Dim path As String = Registry.AppReg(_sysArgs).BankingExportFilePath
        If Right(path, 1) <> "\" Then
            path &= "\"
        End If

        ' A missing folder is reported as an error; it is not created.
        If Not System.IO.Directory.Exists(path) Then
            Throw New System.Exception($"Unable to locate file path {path}")
        End If

        pathAndFileName = System.IO.Path.Combine(path, fileName)

        ' Write out the file
        Using sw As IO.StreamWriter = New IO.StreamWriter(pathAndFileName)
            ' Lines are written in invoice-ID order; the writer uses UTF-8 and replaces any file
            ' with the same name.
            For Each outputLine In outputLines
                sw.WriteLine(outputLine)
            Next
            sw.Close()
        End Using
    End Sub

End Class
