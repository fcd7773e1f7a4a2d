' Builds an ANZ online banking CSV payment batch from selected payment rows, writes it to the
' banking export folder, and marks the invoices as exported. ExportData collects the invoice IDs,
' loads their payment lines into _paymentLines, then builds the file as a header line, one detail
' line per invoice, and a footer line. Each detail line adds to the running amount and hash totals
' held in fields, so the footer must be built after all detail lines. The file name and time set
' while writing are passed on when the records are flagged as exported.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AnzBankingExport
    Implements IBankingExport

    Private _sysArgs As ISystemArguments
    Private _paymentLines As DataTable
    ''' <summary>
    ''' Running sum of detail-line net amounts in cents. Nothing here resets it, so it sums every
    ''' detail line built by this instance.
    ''' </summary>
    Private _batchTotalAmount As Decimal = 0
    Private _transactionCount As Integer = 0
    Private _branchHashTotal As String = ""
    Private _accountNumberHashTotal As String = ""
    ''' <summary>
    ''' Numeric hash of branch plus account numbers, kept to at most 11 characters of its string
    ''' form for the footer.
    ''' </summary>
    Private _hashTotal As Double = 0
    ''' <summary>
    ''' Set by WriteOutputFile and passed to SetRecordsToExported, so it is only meaningful after a
    ''' successful write.
    ''' </summary>
    Private _exportedFileName As String = ""
    Private _exportedDate As Date = Now

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Any exception, including a validation message from one invoice, stops the whole batch and
    ''' comes back as a failed result carrying the exception message.
    ''' </summary>
    Public Function ExportData(paymentDt As DataTable) As IMethodResult Implements IBankingExport.ExportData
        Dim result As IMethodResult
        Try
            Dim paymentInvoiceIds As IEnumerable(Of Integer)
            ' The query is lazy, so it is re-run against paymentDt each time it is enumerated,
            ' including by each later step that receives it. Rows with ID zero, negative or
            ' unreadable are skipped and repeats are dropped.
            paymentInvoiceIds = From r As DataRow In paymentDt
                                Where r.NzInt("ID") > 0
                                Select r.NzInt("ID") Distinct

            FetchInvoiceData(paymentInvoiceIds)

            Dim outputLines As New List(Of String)
            ' An empty paymentDt makes Rows(0) throw, which ends as a failed result with no file
            ' written.
            outputLines.Add(CreateHeaderLine(CInt(paymentDt.Rows(0).Item("SupplierId"))))
            outputLines.AddRange(CreateDetailLines(paymentInvoiceIds))
            ' Must follow the detail lines, because they fill the transaction count, amount total
            ' and hash total that the footer prints.
            outputLines.Add(CreateFooterLine())

            '//Write the export file
            WriteOutputFile(outputLines, Registry.AppReg(_sysArgs, Nothing).BankingExportFilePath)

            'Update the record
            result = BankingFileExportHelper.SetRecordsToExported(_sysArgs, paymentInvoiceIds, _exportedFileName, _exportedDate)
        Catch ex As Exception
            result = New MethodResult(IMethodResult.MethodResultStatus.failed, ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Fetch the Grower, Pool and Bank details
    ''' </summary>
    Private Sub FetchInvoiceData(paymentInvoiceIds As IEnumerable(Of Integer))
        '//Fetch cost lines
        _paymentLines = BankingFileExportHelper.FetchPaymentLines(_sysArgs, paymentInvoiceIds)
    End Sub

    ''' <summary>
    ''' Takes the account from the first payment line only. It joins bank, branch, account and
    ''' suffix, then strips every non-digit, so "01-0234-0123456-00" in the parts becomes
    ''' "010234012345600". Today's date fills both date fields.
    ''' </summary>
    Private Function CreateHeaderLine(orgId As Integer) As String
        Dim nonDigitRegex As New Regex("[^0-9]") '/Match Anything that's not a number
        Dim entityAccountNo As String = ""
        If _paymentLines.Rows.Count > 0 Then
            entityAccountNo = _paymentLines(0).Item("Bank") & _
                                _paymentLines(0).Item("Branch") & _
                                _paymentLines(0).Item("AccountNo") & _
                                _paymentLines(0).Item("Suffix")
        End If
        Dim anzAccountNo = nonDigitRegex.Replace(entityAccountNo, "") '/Remove dashes
        Return String.Format("1,,,,{0},,{1},{1}", anzAccountNo, Now.ToString("yyyyMMdd"))
    End Function

    ''' <summary>
    ''' An invoice with no matching payment lines gets no detail line, and the transaction count is
    ''' the number of lines actually produced.
    ''' </summary>
    Private Function CreateDetailLines(paymentInvoiceIds As IEnumerable(Of Integer)) As List(Of String)
        Dim detailLines As New List(Of String)
        For Each invoiceId In paymentInvoiceIds
            Dim lines = From r As DataRow In _paymentLines Where r.NzInt("PaymentInvoiceId") = invoiceId
            If lines.Count > 0 Then
                detailLines.Add(CreateDetailLine(invoiceId, lines))
            End If
        Next
        'Return the result
        _transactionCount = detailLines.Count
        Return detailLines
    End Function

    ''' <summary>
    ''' Uses the first payment line for account and reference details and sums all lines for the
    ''' amount. Any validation message is thrown, which aborts the export. The account number here
    ''' is joined from the Entity fields as stored, without the digit filtering used in the header.
    ''' </summary>
    Private Function CreateDetailLine(invoiceId As Integer, lines As IEnumerable(Of DataRow)) As String
        Dim detailLine As String = "{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12}"
        Dim firstLine As DataRow = lines(0)
        Dim entityAccountNo As String
        Dim netPaymentAmount As Decimal
        Dim accountName As String
        Dim otherPartyReference As String
        Dim otherPartyCode As String
        Dim otherPartyParticulars As String
        Dim originatorPartyCode As String
        Dim originatorPartyReference As String
        Dim originatorPartyParticulars As String
        Dim originatorName As String
        Dim bankingMessage As String
        Dim paymentInvoice As PaymentInvoice

        '//Validate the data
        bankingMessage = ValidateAccountDetails(firstLine)
        If Not String.IsNullOrEmpty(bankingMessage) Then Throw New Exception(bankingMessage)

        '//Build the target columns
        entityAccountNo = String.Format("{0}{1}{2}{3}", firstLine.NzStr("EntityBank"), firstLine.NzStr("EntityBranch"), firstLine.NzStr("EntityAccountNo"), firstLine.NzStr("EntitySuffix"))
        netPaymentAmount = CDec(0)
        Dim invoiceDate = firstLine.NzDate("InvoiceDate").Value
        ' The rate is treated as a percentage (divided by 100 below) and floored at 0.001.
        Dim gstRate As Decimal = Math.Max(0.001, Convert.ToDouble(New GSTRate(_sysArgs).GetGstRateByDate(invoiceDate)))
        Dim invoiceGstApplicable = Registry.AppReg(_sysArgs, Nothing).ApplyGstToEntireInvoice
        accountName = firstLine.NzStr("AccountName")
        Dim totalAmount As Decimal = 0
        Dim totalCostLines As Decimal = 0
        Dim gstOnCostLines As Decimal = 0
        Dim totalGstOnInvoice As Decimal = 0

        '//When invoice grower does not have gstApplicable flag turned on, we need to remove GST applied to the invoice
        paymentInvoice = New PaymentInvoice(_sysArgs)
        ' This instance supplies only the invoice number for reference fields that select option
        ' 5.
        paymentInvoice.OpenRecord(invoiceId)

        otherPartyReference = GetVariableLine(firstLine.NzInt("OtherPartyReferenceEnumId"), firstLine, "OtherPartyReference", paymentInvoice)
        otherPartyCode = GetVariableLine(firstLine.NzInt("OtherPartyCodeEnumId"), firstLine, "OtherPartyCode", paymentInvoice)
        otherPartyParticulars = GetVariableLine(firstLine.NzInt("OtherPartyParticularsEnumId"), firstLine, "OtherPartyParticulars", paymentInvoice)
        originatorPartyCode = GetVariableLine(firstLine.NzInt("OriginatorPartyCodeEnumId"), firstLine, "OriginatorPartyCode", paymentInvoice)
        originatorPartyReference = GetVariableLine(firstLine.NzInt("OriginatorPartyReferenceEnumId"), firstLine, "OriginatorPartyReference", paymentInvoice)
        originatorPartyParticulars = GetVariableLine(firstLine.NzInt("OriginatorPartyParticularsEnumId"), firstLine, "OriginatorPartyParticulars", paymentInvoice)
        originatorName = firstLine.NzStr("OriginatorName")

        'lines represents the invoice's Payment Lines
        totalAmount = (From row As DataRow In lines Select row.NzDec("Total")).Sum
        'cost lines
        Dim invoice = New PaymentInvoice
        ' A second instance is opened to read the cost lines and the supplier's GST flag.
        invoice.OpenRecord(invoiceId)

        ' Grouping by cost type does not change the sum, so totalCostLines ends up as the total of
        ' all cost lines.
        For Each line In invoice.PaymentInvoiceCostLines.GroupBy(Function(cl) cl.CostTypeId)
            totalCostLines += (From cl As PaymentInvoiceCostLine In line Select cl.Total).Sum
        Next
        ' GST on cost lines is always computed but only added when ApplyGstToEntireInvoice is on.
        gstOnCostLines += totalCostLines * (gstRate / 100)
        If invoiceGstApplicable Then
            totalCostLines += gstOnCostLines
        End If

        'gst on invoice
        totalGstOnInvoice = totalAmount * (gstRate / 100)
        If invoiceGstApplicable Then
            totalAmount = totalAmount + totalGstOnInvoice
            'remove invoice GST including only-output-tax grower.
            'Unlike GST on cost lines, GST on invoice might not taken account when publishing payment invoice
            If Registry.AppReg(_sysArgs).EnableGSTApplicable AndAlso Not invoice.Supplier.Entity.GstApplicable Then
                totalAmount -= totalGstOnInvoice
            End If
        End If

        '//Set the net amount
        netPaymentAmount = totalAmount - totalCostLines
        ' Converts dollars to cents. CInt rounds to the nearest whole number, with halves going to
        ' the even value, so 920.005 dollars becomes 92000 cents.
        netPaymentAmount = netPaymentAmount * 100
        _batchTotalAmount += CInt(netPaymentAmount)
        ' Thirteen fields: record type 2, account, transaction code 50, amount in cents, account
        ' name, other party reference, code, an empty field, particulars, then originator name,
        ' code, reference and particulars.
        detailLine = String.Format(detailLine, _
            "2", _
            entityAccountNo, _
            "50", _
            CInt(netPaymentAmount), _
            accountName, _
            otherPartyReference, _
            otherPartyCode, _
            "", _
            otherPartyParticulars, _
            originatorName, _
            originatorPartyCode, _
            originatorPartyReference, _
            originatorPartyParticulars)

        '//Update hash total
        UpdateHashTotal(firstLine.NzStr("EntityBranch"), firstLine.NzStr("EntityAccountNo"))
        'The ANZ File Specification doc recommends that the total value should be calculated 
        'using only the BSB portion of the account number. However the Value is too large, possibly due to having,
        'more detail lines. So an override in the business directive to use the Account number instead 
        Return detailLine
    End Function

    ''' <summary>
    ''' Option IDs 1 to 5 pick supplier code, supplier description, pool code, pool description or
    ''' invoice number. Any other ID, including 0 for an unset value, uses the row's own
    ''' defaultValueField column.
    ''' </summary>
    Private Function GetVariableLine(id As Integer, line As DataRow, defaultValueField As String, invoice As PaymentInvoice) As String
        Dim columnValue As String = ""
        Select Case id
            Case 1
                columnValue = line.Item("SupplierCode") 'grower code
            Case 2
                columnValue = line.Item("SupplierDescription") 'grower name
            Case 3
                columnValue = line.Item("PaymentPoolCode") 'pool code
            Case 4
                columnValue = line.Item("PaymentPoolDescription") 'pool name
            Case 5
                columnValue = invoice.InvoiceNumber
            Case Else
                columnValue = line.Item(defaultValueField)
        End Select
        ' Each value is cut to its first 12 characters, so "ABCDEFGHIJKLMN" becomes
        ' "ABCDEFGHIJKL".
        If columnValue.Length > 12 Then columnValue = columnValue.Substring(0, 12)
        Return columnValue
    End Function

    Private Function CreateFooterLine() As String
        ' The hash is left-padded with zeros to 11 characters, so 1231234567 prints as
        ' 01231234567.
        Return String.Format("3,{0},{1},{2}", _batchTotalAmount, _transactionCount, CStr(_hashTotal).PadLeft(11, "0"c))
    End Function

    ''' <summary>
    ''' Returns an empty string when the row passes. Otherwise each problem adds a line ending in
    ''' CrLf, so several problems are reported together.
    ''' </summary>
    Private Function ValidateAccountDetails(row As DataRow) As String
        Dim isValid As Boolean = False
        Dim result As String = String.Empty
        ' The flag turns on when any one of the four bank fields is empty.
        If String.IsNullOrEmpty(row.NzStr("Bank")) Then isValid = True
        If String.IsNullOrEmpty(row.NzStr("Branch")) Then isValid = True
        If String.IsNullOrEmpty(row.NzStr("AccountNo")) Then isValid = True
        If String.IsNullOrEmpty(row.NzStr("Suffix")) Then isValid = True
        If isValid Then
            result = String.Format("Incomplete bank details for grower {0}.{1}", row.Item("SupplierDescription"), vbCrLf)
        End If
        If String.IsNullOrEmpty(row.NzStr("AccountName")) Then result = result & String.Format("Account name not set for grower {0}.{1}", row.Item("SupplierDescription"), vbCrLf)
        ' An originator name of "N/A" counts as missing, but a grouping originator name is
        ' accepted in its place.
        If String.IsNullOrEmpty(row.NzStr("OriginatorName")) OrElse row.NzStr("OriginatorName") = "N/A" Then
            If String.IsNullOrEmpty(row.NzStr("GroupingOriginatorName")) Then
                result = result & String.Format("Originator name not set for online banking codes {0}.{1}", _
                                                row.Item("BankingCode"), vbCrLf)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Example: branch "0123" and account "01234567" drop the account's first character to give
    ''' "1234567". The string "01231234567" is then added as the number 1231234567.
    ''' </summary>
    Private Sub UpdateHashTotal(branchNumber As String, accountNumber As String)
        Dim total As String = ""
        If accountNumber.Length = 8 Then accountNumber = accountNumber.Substring(1, 7)
        total = branchNumber & accountNumber
        _hashTotal += total
        ' When the string form is longer than 11 characters, only its last 11 are kept, so
        ' 123456789012 becomes 23456789012.
        If CStr(_hashTotal).Length > 11 Then _hashTotal = CStr(_hashTotal).Substring(CStr(_hashTotal).Length - 11, 11)
    End Sub

    ''' <summary>
    ''' The file name carries the time to the second, so two exports in the same second produce the
    ''' same path, and StreamWriter overwrites an existing file there.
    ''' </summary>
    Private Sub WriteOutputFile(outputLines As List(Of String), filePath As String)
        Dim folderPath As String
        Dim exportFile As String = String.Format("ANZ Online Banking File {0}.csv", Now.ToString("HHmmss ddMMyyyy"))
        Dim exportFilePath As String = ""

        ' These are set before the checks below, so they change even when the write then fails.
        _exportedFileName = exportFile
        _exportedDate = Now

        ' A batch where every invoice lacked payment lines stops here, before any file is written.
        If outputLines.Count = 0 OrElse _transactionCount = 0 Then Throw New ApplicationException("No data to export.")

        '//Write out the file
        folderPath = Registry.AppReg(_sysArgs).BankingExportFilePath
        ' The folder comes from the registry setting, and a backslash is appended when the setting
        ' lacks one.
        If Right(folderPath, 1) <> "\" Then folderPath = folderPath & "\"
        If Not Directory.Exists(folderPath) Then
            Throw New Exception(String.Format("Unable to locate file path {0}", folderPath))
        End If
        exportFilePath = Path.Combine(folderPath, exportFile)
        Using writer As StreamWriter = New StreamWriter(exportFilePath)
            For Each line In outputLines
                writer.WriteLine(line)
            Next
            writer.Close()
        End Using
    End Sub

End Class
