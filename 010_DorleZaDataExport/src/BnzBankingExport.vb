' Builds a comma-separated payment file from a DataTable of payment rows, writes it to the
' registry's export folder, and then marks the included payment invoices as exported. ExportData
' runs a fixed order: it loads payment lines for the distinct positive IDs into _paymentLines,
' then builds a header line, one detail line per invoice that has payment lines, and a footer
' line. Building the detail lines accumulates _batchTotalAmount and _hashTotal and sets
' _transactionCount, all of which the footer reads, so the footer must be built last.
' WriteOutputFile sets _exportedFileName and _exportedDate, which are then passed on to mark the
' records.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class BnzBankingExport
    Implements IBankingExport

    Private _sysArgs As ISystemArguments

    Private _paymentLines As DataTable

    ''' <summary>
    ''' _batchTotalAmount and _hashTotal are only ever added to and are never reset. A second
    ''' ExportData call on the same instance therefore starts from the first call's totals.
    ''' </summary>
    Private _batchTotalAmount As Decimal = 0
    Private _transactionCount As Integer = 0
    Private _branchHashTotal As String = ""
    Private _accountNumberHashTotal As String = ""
    Private _hashTotal As Double = 0
    Private _exportedFileName As String = ""
    Private _exportedDate As Date = Now

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Function ExportData(paymentDt As DataTable) As IMethodResult Implements IBankingExport.ExportData
        Try
            ' Keeps rows with a positive ID and removes duplicates, so an invoice that appears in
            ' several payment rows gives one detail line. The query is deferred and is
            ' re-evaluated each time it is enumerated.
            Dim paymentInvoiceIds = (From r In paymentDt Where r.NzInt("ID") > 0 Select r.NzInt("ID")).Distinct

            ' Must run before the header and detail lines are built, because both read
            ' _paymentLines.
            FetchInvoiceData(paymentInvoiceIds)

            'Create the transaction lines
            Dim lines As New List(Of String)

            'Add Header line
            lines.Add(CreateHeaderLine(CInt(paymentDt.Rows(0)("SupplierId"))))

            'Add Detail Lines
            lines.AddRange(CreateDetailLines(paymentInvoiceIds))

            'Add Footer Line
            lines.Add(CreateFooterLine())

            'Write File
            WriteOutputFile(lines, Registry.AppReg(_sysArgs).BankingExportFilePath)

            ' Records are marked only after the file was written without an exception. The
            ' helper's result, including a failure on a single invoice, is returned unchanged.
            Return BankingFileExportHelper.SetRecordsToExported(_sysArgs, paymentInvoiceIds, _exportedFileName, _exportedDate)
        Catch ex As Exception
            ' Any exception becomes a Failer result that carries only the message, and no records
            ' are marked. Examples are an empty paymentDt (Rows(0) throws), a validation error or
            ' a missing export folder.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failer, ex.Message)
        End Try
    End Function

#Region "Private Methods"

    Private Sub FetchInvoiceData(paymentInvoiceIds As IEnumerable(Of Integer))
        _paymentLines = BankingFileExportHelper.FetchPaymentLines(_sysArgs, paymentInvoiceIds)
    End Sub

    ''' <summary>
    ''' Joins Bank, Branch, AccountNo and Suffix from the first payment line and strips every
    ''' non-digit character. For example, "02", "0123", "0456789" and "000" become
    ''' "0201230456789000", giving "1,,,,0201230456789000,7,&lt;yyMMdd&gt;,&lt;yyMMdd&gt;," with
    ''' today's date in both date fields. With no payment lines, the account field is left empty.
    ''' </summary>
    Private Function CreateHeaderLine(orgId As Integer) As String
        Dim regexNonNumeric As New System.Text.RegularExpressions.Regex("[^0-9]")
        Dim bankBaseAccountNumber = ""

        If _paymentLines.Rows.Count > 0 Then
            bankBaseAccountNumber = CStr(_paymentLines(0)("Bank")) & CStr(_paymentLines(0)("Branch")) &
                                    CStr(_paymentLines(0)("AccountNo")) & CStr(_paymentLines(0)("Suffix"))
        Else
            'Unable to obtain banking header details.
        End If

        Dim bankBaseNumberNumeric As String = regexNonNumeric.Replace(bankBaseAccountNumber, "")

        Return String.Format("1,,,,{0},7,{1},{1},", bankBaseNumberNumeric, Now.ToString("yyMMdd"))
    End Function

    ''' <summary>
    ''' Emits at most one line per invoice id, in the order of the distinct id list, and skips ids
    ''' with no fetched payment lines. _transactionCount is set, not added to, from the number of
    ''' lines produced; WriteOutputFile rejects zero.
    ''' </summary>
    Private Function CreateDetailLines(paymentInvoiceIds As IEnumerable(Of Integer)) As List(Of String)
        Dim lines As New List(Of String)
        Dim pInvLines As IEnumerable(Of DataRow)

        For Each invId In paymentInvoiceIds
            pInvLines = From p In _paymentLines Where p.NzInt("PaymentInvoiceId") = invId

            If pInvLines.Count > 0 Then
                lines.Add(CreateDetailLine(invId, pInvLines))
            End If
        Next

        _transactionCount = lines.Count

        Return lines
    End Function

    ''' <summary>
    ''' Builds one type-2 record per invoice. Account and reference fields come from the invoice's
    ''' first payment row, and the amount comes from the Total of all its rows less its cost lines.
    ''' Any validation message throws ApplicationException, which aborts the whole export.
    ''' </summary>
    Private Function CreateDetailLine(invoiceId As Integer, lines As IEnumerable(Of DataRow)) As String
        Dim line = lines(0)

        Dim lineFormat As String = "{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12}"

        ' validate the bank details are filled in
        Dim bankDetailsErrors As String = ValidateAccountDetails(line)
        If Not String.IsNullOrEmpty(bankDetailsErrors) Then
            Throw New ApplicationException(bankDetailsErrors)
        End If

        Dim bankAccountNumber As String = _
            String.Format("{0}{1}{2}{3}", line.NzStr("EntityBank"), line.NzStr("EntityBranch"), line.NzStr("EntityAccountNo"), line.NzStr("EntitySuffix"))

        Dim resultingLine As String = ""
        Dim totalPayment As Decimal = 0.0
        Dim invoiceDate As Date = line.NzDate("InvoiceDate")
        ' The rate is used as a percentage (divided by 100 below) and has a floor of 0.001. A zero
        ' or negative rate therefore still adds a tiny GST.
        Dim gstRate As Decimal = Math.Max(0.001, New GSTRate(_sysArgs).GetGstRateByDate(invoiceDate))
        Dim applyGstToEntireInvoice As Boolean = Registry.AppReg(_sysArgs).ApplyGstToEntireInvoice
        Dim payeeBankAccountName As String = line.NzStr("AccountName")

        Dim supplierInvoiceGrossTotal As Decimal = 0.0
        Dim supplierInvoiceCostGrossTotal As Decimal = 0.0
        Dim supplierInvoiceGstTotal As Decimal = 0.0
        Dim supplierInvoiceCostGstTotal As Decimal = 0.0

        Dim paymentInvoice As New PaymentInvoice(_sysArgs)
        paymentInvoice.OpenRecord(invoiceId)

        ' Each reference field is chosen by the enum id stored on the row and cut to 12 characters
        ' by GetVariableLine.
        Dim otherPartyReference = GetVariableLine(line.NzInt("OtherPartyReferenceEnumId"), line, "OtherPartyReference", paymentInvoice)
        Dim otherPartyCode = GetVariableLine(line.NzInt("OtherPartyCodeEnumId"), line, "OtherPartyCode", paymentInvoice)
        Dim otherPartyParticulars = GetVariableLine(line.NzInt("OtherPartyParticularsEnumId"), line, "OtherPartyParticulars", paymentInvoice)
        Dim originatorPartyCode = GetVariableLine(line.NzInt("OriginatorPartyCodeEnumId"), line, "OriginatorPartyCode", paymentInvoice)
        Dim originatorPartyReference = GetVariableLine(line.NzInt("OriginatorPartyReferenceEnumId"), line, "OriginatorPartyReference", paymentInvoice)
        Dim originatorPartyParticulars = GetVariableLine(line.NzInt("OriginatorPartyParticularsEnumId"), line, "OriginatorPartyParticulars", paymentInvoice)
        Dim originatorName = line.NzStr("OriginatorName")

        'Gather the data for getting the correct value for the tax amount

        '_______GrossTotalAmount_______
        supplierInvoiceGrossTotal = lines.Sum(Function(row) row.NzDec("Total"))

        '_______CostGrossTotalAmount_______
        Dim supplierInvoice As New PaymentInvoice
        ' Cost totals come from the invoice record's cost lines, not from the payment rows.
        ' Grouping by CostTypeId only splits the sum; the result equals the sum of every cost
        ' line's Total.
        supplierInvoice.OpenRecord(invoiceId)

        For Each grp In supplierInvoice.PaymentInvoiceCostLines.GroupBy(Function(cl) cl.CostTypeId)
            supplierInvoiceCostGrossTotal += grp.Sum(Function(cl) cl.Total)
        Next

        '_______TotalGst_______
        supplierInvoiceCostGstTotal = supplierInvoiceCostGrossTotal * (gstRate / 100)
        If applyGstToEntireInvoice Then
            supplierInvoiceCostGrossTotal = supplierInvoiceCostGrossTotal + supplierInvoiceCostGstTotal
        Else
            'Gst is not applied to Cost Lines
        End If

        ' Example at rate 15 with ApplyGstToEntireInvoice on: rows totalling 1000.00 and costs of
        ' 100.00 give a cost gross of 115.00 and a gross of 1150.00, so net is 1035.00. A
        ' non-GST-applicable supplier entity, when EnableGSTApplicable is on, drops gross back to
        ' 1000.00 and net to 885.00, because costs keep their GST. With ApplyGstToEntireInvoice
        ' off, net is 900.00.
        supplierInvoiceGstTotal = supplierInvoiceGrossTotal * (gstRate / 100)
        If applyGstToEntireInvoice Then
            supplierInvoiceGrossTotal = supplierInvoiceGrossTotal + supplierInvoiceGstTotal
            If Registry.AppReg(_sysArgs).EnableGSTApplicable = True Then 'To remove GST from the exported text file if organization is Non-GST applicable
                If supplierInvoice.Supplier.Entity.GstApplicable = False Then
                    supplierInvoiceGrossTotal = supplierInvoiceGrossTotal - supplierInvoiceGstTotal
                End If
            End If
        End If

        Dim netAmount = supplierInvoiceGrossTotal - supplierInvoiceCostGrossTotal

        ' Converts the amount to cents. CInt rounds half to even, so 1234.565 becomes 123456. The
        ' same rounded value goes into _batchTotalAmount, so the footer total equals the sum of
        ' the detail amounts. A negative net is written as a negative amount.
        totalPayment = netAmount * 100

        _batchTotalAmount += CInt(totalPayment)

        'Create the actual line
        resultingLine = String.Format(lineFormat, "2", bankAccountNumber, "50", CInt(totalPayment), payeeBankAccountName,
                                      otherPartyReference, otherPartyCode, "", otherPartyParticulars, originatorName,
                                      originatorPartyCode, originatorPartyReference, originatorPartyParticulars)

        ' The hash uses only the payee's branch and account number, not the bank or the suffix.
        UpdateHashTotal(line.NzStr("EntityBranch"), line.NzStr("EntityAccountNo"))

        Return resultingLine
    End Function

    ''' <summary>
    ''' Ids 1 to 5 select the supplier code, supplier description, payment pool code, payment pool
    ''' description or the invoice number. Any other id reads the row column named by
    ''' defaultValueField. The result is cut to its first 12 characters.
    ''' </summary>
    Private Function GetVariableLine(id As Integer, line As DataRow, defaultValueField As String, invoice As PaymentInvoice) As String

        Dim value As String = ""

        Select Case id
            Case 1
                value = CStr(line("SupplierCode"))
            Case 2
                value = CStr(line("SupplierDescription"))
            Case 3
                value = CStr(line("PaymentPoolCode"))
            Case 4
                value = CStr(line("PaymentPoolDescription"))
            Case 5
                value = invoice.InvoiceNumber
            Case Else
                value = CStr(line(defaultValueField))
        End Select

        If value.Length > 12 Then value = value.Substring(0, 12)

        Return value
    End Function


    ''' <summary>
    ''' Builds the type-3 record: the batch amount in cents, the detail line count, and the hash
    ''' left-padded with zeros to 11 characters (for example, 12345678 becomes "00012345678").
    ''' </summary>
    Private Function CreateFooterLine() As String
        Return String.Format("3,{0},{1},{2}", _batchTotalAmount, _transactionCount, CStr(_hashTotal).PadLeft(11, "0"c))
    End Function

    ''' <summary>
    ''' Collects every problem into one message, each ending in CrLf. It reports incomplete bank
    ''' fields on either the paying or the payee account, a missing account name, and an originator
    ''' name that is empty or "N/A" when GroupingOriginatorName is also empty. An empty string means
    ''' the row is valid.
    ''' </summary>
    Private Function ValidateAccountDetails(row As DataRow) As String
        Dim detailsError As Boolean = False
        Dim strError = String.Empty

        ' The paying account (header line) and the grower's account (detail line) must both be
        ' complete.
        If String.IsNullOrEmpty(row.NzStr("Bank")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("Branch")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("AccountNo")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("Suffix")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("EntityBank")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("EntityBranch")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("EntityAccountNo")) Then detailsError = True
        If String.IsNullOrEmpty(row.NzStr("EntitySuffix")) Then detailsError = True

        If detailsError Then
            strError = String.Format("Incomplete bank details for grower {0}.{1}", row.Item("SupplierDescription"), vbCrLf)
        End If

        If String.IsNullOrEmpty(row.NzStr("AccountName")) Then
            strError &= String.Format("Account name not set for grower {0}.{1}", row.Item("SupplierDescription"), vbCrLf)
        End If

        If String.IsNullOrEmpty(row.NzStr("OriginatorName")) OrElse row.NzStr("OriginatorName") = "N/A" Then
            If String.IsNullOrEmpty(row.NzStr("GroupingOriginatorName")) Then
                strError &= String.Format("Originator name not set for online banking codes {0}.{1}",
                                           row.Item("BankingCode"), vbCrLf)
            End If
        End If

        Return strError
    End Function

    ''' <summary>
    ''' Adds branch then account to the running total through implicit string-to-number conversion,
    ''' then keeps only the rightmost 11 characters of the total's text. For example, "0123" and
    ''' "00456789" become "01230456789", which adds 1230456789.
    ''' </summary>
    Private Sub UpdateHashTotal(branchNumber As String, accountNumber As String)
        Dim hashInput As String = ""

        'Remove 0 from account number
        If accountNumber.Length = 8 Then
            accountNumber = accountNumber.Substring(1, 7)
        End If

        hashInput = branchNumber & accountNumber

        _hashTotal += hashInput

        'Check for overflow
        If CStr(_hashTotal).Length > 11 Then
            _hashTotal = CStr(_hashTotal).Substring(CStr(_hashTotal).Length - 11, 11)
        End If
    End Sub

    ''' <summary>
    ''' The file name holds the current time and then the date, in HHmmss ddMMyyyy form. The name
    ''' and date are stored before the checks, so they stay set even when the write fails.
    ''' </summary>
    Private Sub WriteOutputFile(outputLines As List(Of String), filePath As String)
        Dim outputPath As String
        Dim outputFileName As String = String.Format("BNZ Online Banking File {0}.csv", Now.ToString("HHmmss ddMMyyyy"))
        Dim fullFilePath As String = ""

        _exportedFileName = outputFileName
        _exportedDate = Now

        ' outputLines always holds the header and footer, so an export with no data is caught
        ' through _transactionCount being zero.
        If outputLines.Count = 0 OrElse _transactionCount = 0 Then
            Throw New ApplicationException("No data to export.")
        End If

        outputPath = Registry.AppReg(_sysArgs).BankingExportFilePath
        ' Adds a trailing backslash before the folder existence check.
        If Right(outputPath, 1) <> "\" Then outputPath &= "\"

        If Not IO.Directory.Exists(outputPath) Then Throw New Exception(String.Format("Unable to locate file path {0}", outputPath))

        fullFilePath = IO.Path.Combine(outputPath, outputFileName)

        ' Creates the file or overwrites an existing one. Two exports in the same second produce
        ' the same name, so the later file replaces the earlier one.
        Using writer As New IO.StreamWriter(fullFilePath)
            For Each Line In outputLines
                writer.WriteLine(Line)
            Next

            writer.Close()
        End Using
    End Sub

#End Region

End Class
