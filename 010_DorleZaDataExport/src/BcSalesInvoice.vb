' Exports sales invoices as JSON integration transactions. ExportSalesData first calls
' FetchExportData. FetchExportData caches every priced line detail in _invoiceLineDetails, then
' returns one grouped header row per invoice. For each invoice Id, an InvoicePayload is built from
' the header row, filled with lines from the cache, and posted. On success the sales invoice is
' marked exported and its despatch marked sent to accounts. A failure for one invoice is recorded
' and the loop moves on, and all failures are returned together at the end.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport.JsonObjects
Imports DorleZa.RegistryWrappers
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces
Public Class BcSalesInvoice : Inherits BcExportBase

    ''' <summary>
    ''' Only the Id column of invoiceData is read, by FetchExportData, to choose which invoices to
    ''' export.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, invoiceData As DataTable, token As String, apiUrl As String, companyName As String)
        MyBase.New(sysArgs, invoiceData, token, apiUrl, companyName)

        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)

        ' Every exported line uses this registry GL code as its account number.
        _glCode = appReg.BcSalesInvoiceGlCode
        _glDescription = appReg.BcSalesInvoiceGlDescription

    End Sub

    ''' <summary>
    ''' Nothing until FetchExportData fills it, so InvoicePayloadLines can only run after
    ''' FetchExportData.
    ''' </summary>
    Private _invoiceLineDetails As DataTable

    Public Function ExportSalesData() As IMethodResult
        Dim invoiceData As DataTable = FetchExportData()

        Dim errors = New List(Of String)()

        ' Rows are grouped by Id and only the first row of each group is read for header values,
        ' so header columns are expected to match within an invoice.
        For Each invoice In invoiceData.AsEnumerable.GroupBy(Function(x) x("Id").ToString)
            Dim singleInvoiceTable As DataTable = invoice.CopyToDataTable()

            Dim payload As InvoicePayload = New InvoicePayload With {
                    .numberSeries = "S-INV-RFP",
                    .documentType = "Invoice",
                    .documentNumber = singleInvoiceTable(0)("InvoiceNumber").ToString,
                    .sellToCustomerNumber = singleInvoiceTable(0)("Code").ToString
                }
            ' A DBNull OrderDate or InvoiceDate makes CDate throw, which ends the whole export
            ' instead of adding an entry to errors.
            payload.orderDate = CDate(singleInvoiceTable(0)("OrderDate")).ToString("yyyy-MM-dd")
            payload.documentDate = CDate(singleInvoiceTable(0)("InvoiceDate")).ToString("yyyy-MM-dd")
            ' The posting date is set to the invoice date, not the export date.
            payload.postingDate = CDate(singleInvoiceTable(0)("InvoiceDate")).ToString("yyyy-MM-dd")
            payload.externalDocumentNumber = singleInvoiceTable(0)("ExternalDocumentNumber").ToString
            payload.salesPersonCode = singleInvoiceTable(0)("TraderCode").ToString
            payload.currencyCode = PayloadCurrencyCode(singleInvoiceTable(0)("CurrencyCode").ToString)
            payload.locationCode = singleInvoiceTable(0)("SourceFacilityCode").ToString
            payload.billToCustomerNumber = singleInvoiceTable(0)("CustomerEntityCode").ToString
            payload.dimensions = New List(Of Dimension)

            payload.salesLines = InvoicePayloadLines(singleInvoiceTable)

            ' JsonConvert.ToString turns the JSON text into a quoted, escaped JSON string literal;
            ' for example, {"a":1} becomes "{\"a\":1}".
            Dim jsonPayload As String = JsonConvert.ToString(JsonConvert.SerializeObject(payload))

            Dim invoiceJson As New BcSalesInvoiceJson
            With invoiceJson
                .type = "Sales Document"
                ' A placeholder is serialised in place of the payload so the outer object can be
                ' written first and the escaped payload spliced in afterwards.
                .payload = _payloadReplacePlaceholder
                .reference = DateTime.Now.ToString("yyyy MM dd HH:mm:ss")
            End With

            ' Substring strips the outer quotes of the escaped literal, and the result replaces
            ' the placeholder text between the payload's existing quotes, so payload holds the
            ' invoice JSON as one JSON string.
            Dim serializedInvoice As String = JsonConvert.SerializeObject(invoiceJson, Formatting.Indented).Replace(_payloadReplacePlaceholder, jsonPayload.Substring(1, jsonPayload.Length - 2))

            Dim transactionResult As IMethodResult = Post(serializedInvoice, "integrationTransactions", "")

            If transactionResult.Result <> IMethodResult.MethodResultStatus.Success Then
                errors.Add($"{payload.documentNumber} - {transactionResult.ErrorMessage}")
            Else
                ' Marking happens only after a successful post; if the post succeeds but marking
                ' fails, the invoice has already been sent and the error is still reported.
                Dim exportedResult As IMethodResult = SetSalesInvoiceExported(CInt(singleInvoiceTable(0)("Id")))
                If exportedResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    errors.Add($"{payload.documentNumber} - {exportedResult.ErrorMessage}")
                End If
            End If
        Next

        If errors.Any Then
            ' The message holds one line per failed invoice, each prefixed with its document
            ' number.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, String.Join(vbNewLine, errors))
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' The sales invoice is saved before the despatch is opened because its DespatchId identifies
    ''' the despatch. The first failing result is returned, so a failed despatch save leaves the
    ''' invoice already marked exported.
    ''' </summary>
    Private Function SetSalesInvoiceExported(id As Integer) As IMethodResult
        Dim despatch As New Despatch(_sysArgs)

        Dim salesInvoice As New SalesInvoice(_sysArgs)
        With salesInvoice
            Dim tmpResult = .OpenRecord(id)
            If tmpResult.Result <> IMethodResult.MethodResultStatus.Success Then Return tmpResult

            .ExportedDateTime = Now
            .Exported = True
            tmpResult = .SaveRecord()
            If tmpResult.Result <> IMethodResult.MethodResultStatus.Success Then Return tmpResult
        End With

        With despatch
            Dim tmpResult = .OpenRecord(salesInvoice.DespatchId)
            If tmpResult.Result <> IMethodResult.MethodResultStatus.Success Then Return tmpResult

            .SentToAccounts = True

            Return .SaveRecord()
        End With
    End Function

    Private Function FetchExportData() As DataTable
        ' The ids are de-duplicated so that each invoice appears once in both queries' id filters.
        Dim salesInvoiceIds = _invoiceData.AsEnumerable().Select(Function(row) CInt(row("Id"))).AsEnumerable().Distinct().ToList()

        ' Must run before the header query, because InvoicePayloadLines reads this cache for every
        ' invoice.
        _invoiceLineDetails = LoadInvoiceLineDetails(salesInvoiceIds)

        Dim sql = String.Empty
        Dim whereSql = String.Empty
        Dim ibmPostSql = String.Empty

        Dim WhereArgs As New DataTable

        Dim filterParameters As New List(Of IFilterParameter)()

        filterParameters.Add(New FilterParameter("Id", DbType.Int32, salesInvoiceIds))
        ' Only lines with a positive UnitPrice count, so an invoice whose lines are all
        ' zero-priced produces no header row and is not exported.
        filterParameters.Add(New FilterParameter("UnitPrice", DbType.Decimal, 0, ">"))

        Dim filterArguments = New FilterArguments(filterParameters)

        whereSql = Data.CreateWhereFromArrayList(filterArguments)

        sql = "SELECT Id, InvoiceNumber, Code, OrderDate, InvoiceDate, ExternalDocumentNumber, TraderCode, CurrencyCode, " &
            "SourceFacilityCode, CustomerEntityCode FROM vw_InvoiceLinesSales"

        ' Grouping by every selected column collapses the view's per-line rows into one row per
        ' invoice header.
        ibmPostSql = " GROUP BY Id, InvoiceNumber, Code, OrderDate, InvoiceDate, ExternalDocumentNumber, TraderCode, CurrencyCode, " &
            "SourceFacilityCode, CustomerEntityCode"

        Return ExecuteQuery(sql, whereSql, filterArguments, ibmPostSql)
    End Function

    Private Function InvoicePayloadLines(invoice As DataTable) As List(Of InvoicePayloadLine)
        Dim lines As New List(Of InvoicePayloadLine)

        ' Rows stay in the order the detail query returned them; no sort is applied here.
        Dim sortedData As IEnumerable(Of DataRow) = _invoiceLineDetails.AsEnumerable() _
           .Where(Function(row) CInt(row("SalesInvoiceId")) = CInt(invoice.Rows(0).Item("Id")))

        Dim invoiceLineNumber As Integer = 1

        For Each invoiceLine As DataRow In sortedData
            Dim invoiceDetail As InvoicePayloadLine = New InvoicePayloadLine With {
                .lineNumber = $"{invoiceLineNumber.ToString}0000",
                .type = "G/L Account",
                .number = _glCode,
                .description = $"{invoiceLine.NzStr("ProductCode")} - {invoiceLine.NzStr("ProductDescription")}",
                .unitPrice = invoiceLine("PricePerUnit"),
                .quantity = invoiceLine("Quantity"),
                .unitOfMeasureCode = invoiceLine.NzStr("UnitOfMeasureCode"),
                .dimensions = PayloadLineDimensions(invoiceLine)
            }
            ' The counter advances only for kept lines, so numbering stays consecutive; if the
            ' second of three lines has price 0, the kept lines are numbered 10000 and 20000.
            If invoiceDetail.unitPrice <> 0 Then
                lines.Add(invoiceDetail)
                invoiceLineNumber += 1
            End If
        Next

        Return lines
    End Function

    Private Function LoadInvoiceLineDetails(invoiceIds As List(Of Integer)) As DataTable
        Dim sql As String = "SELECT SalesInvoiceId, SubVarietyCode, AccountingBranchCode, SupplierModuleCode, ProductCode, ProductDescription, Quantity, PricePerUnit, UnitOfMeasureCode FROM vw_BcInvoiceLineDimension"

        Dim whereArgs As New DataTable
        Dim filterParameters As New List(Of IFilterParameter)()

        ' Both filters are qualified with the view name; the id filter takes the whole id list in
        ' one query, with no batching.
        filterParameters.Add(New FilterParameter("vw_BcInvoiceLineDimension", "SalesInvoiceId", DbType.Int32, invoiceIds.ToList))
        filterParameters.Add(New FilterParameter("vw_BcInvoiceLineDimension", "PricePerUnit", DbType.Decimal, 0, ">"))

        Dim filterArguments = New FilterArguments(filterParameters)

        Dim whereSql = Data.CreateWhereFromArrayList(filterArguments)

        Return ExecuteQuery(sql, whereSql, filterArguments, "")
    End Function

End Class

''' <summary>
''' Outer transaction shape; payload holds the placeholder until the serialised text is patched.
''' </summary>
Friend Class BcSalesInvoiceJson
    Public Property type As String
    Public Property payload As String
    Public Property reference As String
End Class
