' Sends the rows of a data table to the Business Central API as one recurring G/L journal
' transaction. Each row yields a debit line on its GLCode and a matching credit line on its
' CreditGLCode for the negated amount. The journal is serialised first, embedded as an escaped
' string inside an outer envelope, and posted to the integrationTransactions endpoint through the
' base class. A running line counter and a document number, both shared by the debit and credit
' builders, tie every line to one document. A successful post records the time in the application
' registry.
Imports DorleZa.BusinessObjects
Imports Newtonsoft.Json
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.Core


Public Class BcProductInventory
    Inherits BcExportBase
    Private _facilityIds As List(Of Integer)
    ''' <summary>
    ''' Carries across the debit and credit builders, so credit lines continue the numbering after
    ''' the last debit line.
    ''' </summary>
    Private _lineCount As Integer = 1
    ''' <summary>
    ''' Set once per payload by InventoryPayloadLines before the credit lines are built, and those
    ''' credit lines read it.
    ''' </summary>
    Private _documentNumber As String

    Public Sub New(sysArgs As ISystemArguments, invoiceData As DataTable, token As String, apiUrl As String, companyName As String)
        MyBase.New(sysArgs, invoiceData, token, apiUrl, companyName)

    End Sub

    Public Function ExportInventoryData() As IMethodResult
        Dim exportErrors As New List(Of String)
        ' Reset so that a second call on the same instance numbers its lines from 10000 again.
        _lineCount = 1
        Dim productLedgerTransaction As New ProductInventoryPayload With {
                .templateName = "RECUR",
                .batchName = "FRESHPACK",
                .journalLines = InventoryPayloadLines()}

        ' SerializeObject gives the journal JSON, and JsonConvert.ToString turns it into a quoted
        ' JSON string literal with its inner quotes escaped, ready to sit inside another JSON
        ' string value.
        Dim jshindIntegrationTransaction As String = JsonConvert.ToString(JsonConvert.SerializeObject(productLedgerTransaction))
        Dim bcTransactionEndpoint As String = "integrationTransactions"

        ' The payload is a placeholder, swapped for the escaped journal text after the envelope is
        ' serialised, so payload ends up holding the journal as a string.
        Dim bcIntegrationTransaction As New BcProductInventoryJson With {
            .type = "Rec G/L Journal",
            .payload = "ReplaceValue",
            .reference = $"RALNENEX Recurring {Date.Now.ToString("yyyy/MM/dd")}"}

        ' Trim leading and trailing quotation marks from the payload string object
        Dim jshindIntegrationTransactionMod = JsonConvert.SerializeObject(bcIntegrationTransaction, Formatting.Indented).Replace("ReplaceValue", jshindIntegrationTransaction.Substring(1, jshindIntegrationTransaction.Length - 2)) ' Post to BC Dynamics API endpoint

        With Post(jshindIntegrationTransactionMod, bcTransactionEndpoint, "")
            If .Result <> IMethodResult.MethodResultStatus.Successful Then
                exportErrors.Add($"{productLedgerTransaction.batchName} - {.ErrorMessage}")
            Else
                ' The registry timestamp is written only after a successful post, so a failed run
                ' leaves the previous export time in place.
                SetExportedDate()
            End If
        End With

        ' At most one error can be collected here, and it becomes the failure message.
        If exportErrors.Any Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(vbCrLf, exportErrors))
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    Private Sub SetExportedDate()
        Dim sysRegistry As AppRegistryWraper = Registry.AppReg(_sysArgs)
        sysRegistry.LatestBCInventoryExport = Now()
    End Sub

    ''' <summary>
    ''' Builds the debit lines and then appends the credit lines. With three rows, the debits are
    ''' numbered 10000, 20000 and 30000, and the credits 40000, 50000 and 60000. The counter gets
    ''' four zeros appended, so 12 gives 120000.
    ''' </summary>
    Private Function InventoryPayloadLines() As List(Of ProductInventoryPayloadLine)
        Dim jsonJournalLines As New List(Of ProductInventoryPayloadLine)
        ' One posting date is used for every line in the call. The document number reads the clock
        ' once at minute precision, so every debit and credit line shares the same number.
        Dim postingDateString As String = Now.ToString("yyyy-MM-dd")
        _documentNumber = Now.ToString("yyMMddHHmm")
        For Each dr As DataRow In _invoiceData.AsEnumerable
            Dim lineObj As New ProductInventoryPayloadLine With {
                .lineNumber = $"{_lineCount}0000",
                .accountType = "G/L Account",
                .accountNumber = dr("GLCode"),
                .postingDate = postingDateString,
                .description = $"{dr("ProductGroupDescription")} {postingDateString}",
                .recurringMethod = "RV Reversing Variable",
                .recurringFrequency = "1W",
                .amount = dr("amount"),
                .documentNumber = _documentNumber,
                .externalDocumentNumber = "",
                .comment = "",
                .dimensions = PayloadLineDimensions(dr)}
            jsonJournalLines.Add(lineObj)
            _lineCount += 1
        Next

        jsonJournalLines.AddRange(InventoryPayloadCreditLines)
        Return jsonJournalLines
    End Function

    ''' <summary>
    ''' Repeats the debit loop over the same rows, but posts to CreditGLCode with the amount
    ''' negated, so each row balances: 125.50 gives a debit of 125.50 and a credit of -125.50. It
    ''' must run after InventoryPayloadLines has set _documentNumber and advanced _lineCount.
    ''' </summary>
    Private Function InventoryPayloadCreditLines() As List(Of ProductInventoryPayloadLine)
        Dim jsonJournalLines As New List(Of ProductInventoryPayloadLine)
        Dim postingDateString As String = Now.ToString("yyyy-MM-dd")
        For Each dr As DataRow In _invoiceData.AsEnumerable
            Dim lineObj As New ProductInventoryPayloadLine With {
                .lineNumber = $"{_lineCount}0000",
                .accountType = "G/L Account",
                .accountNumber = dr("CreditGLCode"),
                .postingDate = postingDateString,
                .description = $"{dr("ProductGroupDescription")} {postingDateString}",
                .recurringMethod = "RV Reversing Variable",
                .recurringFrequency = "1W",
                .amount = CDec(dr("amount")) * -1,
                .documentNumber = _documentNumber,
                .externalDocumentNumber = "",
                .comment = "",
                .dimensions = PayloadLineDimensions(dr)}
            jsonJournalLines.Add(lineObj)
            _lineCount += 1
        Next
        Return jsonJournalLines
    End Function


    ''' <summary>
    ''' Attaches two dimensions to every line: PRODUCT from SubVarietyCode and COSTCENTRE from
    ''' AccountingBranchCode. A DBNull value becomes an empty string through ToString.
    ''' </summary>
    Protected Function PayloadLineDimensions(lineRow As DataRow) As List(Of Dimension)


        Dim dimension As New List(Of Dimension) From
            {New Dimension With {.dimensionCode = "PRODUCT", .dimensionValue = lineRow("SubVarietyCode").ToString},
             New Dimension With {.dimensionCode = "COSTCENTRE", .dimensionValue = lineRow("AccountingBranchCode").ToString}}
        Return dimension

    End Function

End Class

''' <summary>
''' Envelope sent to the endpoint; payload carries the serialised journal as a string rather than as
''' a nested object.
''' </summary>
Class BcProductInventoryJson
    Public Property type As String
    Public Property payload As String
    Public Property reference As String
End Class
