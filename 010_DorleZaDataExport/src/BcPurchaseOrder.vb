' Exports purchase orders one at a time as purchase documents to the web API. ExporPOData first
' calls FetchExportData, which loads header rows plus all product lines and cost lines for the
' selected orders into fields. Then, for each order Id, it builds the header and adds product
' lines followed by cost lines, all numbered from a shared counter. It wraps the serialized
' document in an integration transaction and posts it. Each order that posts successfully is
' flagged as exported, while failures are collected and the loop moves on to the next order.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects
Imports Newtonsoft.Json
Imports Torvovia.Core.Data

Public Class BcPurchaseOrder
    Inherits BcExportBase

    Private _invoiceLineDetails As DataTable
    Private _operationalCostLines As DataTable

    Private _currencyCode As String
    Private _lineCount As Integer

    Public Sub New(sysArgs As ISystemArguments, invoiceData As DataTable, token As String, apiUrl As String, companyName As String)
        MyBase.New(sysArgs, invoiceData, token, apiUrl, companyName)

        ' The configured grower payment GL code becomes the fallback account for product lines
        ' that have no GL code of their own.
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        _glCode = appReg.BCGrowerPaymentGlCode
        _glDescription = appReg.BCGrowerPaymentGlDescription
        appReg = Nothing
    End Sub

    ''' <summary>
    ''' Returns success only if every order both posted and was marked exported. Otherwise it
    ''' returns one failed result whose message joins each failing order's document number and error
    ''' with commas.
    ''' </summary>
    Public Function ExporPOData() As IMethodResult
        Dim errors As New List(Of String)
        Dim invoices = FetchExportData()
        ' The header query can return several rows for one Id when other grouped columns differ.
        ' Rows are therefore regrouped by Id, and header fields are taken from the first row.
        For Each row In invoices.AsEnumerable.GroupBy(Function(x) x("Id").ToString())
            Dim invoice = row.CopyToDataTable
            ' Line numbering restarts for each order and is advanced by both line builders.
            _lineCount = 1

            Dim payload As New PurchaseOrderPayload() With
                {
                    .numberSeries = "P-ORD-RFP",
                    .documentType = "Invoice",
                    .documentNumber = $"PO {invoice(0)("PurchaseOrderNumber").ToString()}",
                .vendorInvoiceNumber = $"PO {invoice(0)("PurchaseOrderNumber").ToString()}",
                .buyFromVendorNumber = invoice(0)("SupplierCode").ToString(),
                .buyFromVendorName = invoice(0)("Supplier").ToString()
            }
            payload.documentDate = CDate(invoice(0)("InvoiceDate")).ToString("yyyy-MM-dd")
            payload.postingDate = CDate(invoice(0)("CreatedDateTime")).ToString("yyyy-MM-dd")

            payload.currencyCode = ""
            payload.locationCode = invoice(0)("FacilityCode").ToString()
            payload.purchaseLines = PurchaseOrderPayloadLines(invoice)
            payload.dimensions = New List(Of Dimension)
            ' The document is serialized first and stored as a string inside the wrapper, so the
            ' posted body contains the document as escaped JSON text.
            Dim json As String = JsonConvert.SerializeObject(payload)
            Dim bcPoJson As New BcPurchaseOrderJson() With {.type = "Purchase Document", .payload = json}
            ' The reference is the local send time, to the second.
            bcPoJson.reference = DateTime.Now.ToString("yyyy MM dd HH:mm:ss")
            Dim reqJson = JsonConvert.SerializeObject(bcPoJson, Formatting.Indented)

            Dim companyName As String = ""
            ' Receipt type 3 posts to the production company named on the order. Any other type
            ' leaves the name empty, so Post uses the constructor's company.
            If CInt(invoice(0)("InwardsReceiptTypeId")) = 3 Then
                companyName = invoice(0)("ProductionCompanyName")
            End If
            Dim result = Post(reqJson, "integrationTransactions", companyName)

            If Not result.Result = IMethodResult.MethodResultStatus.SuccessFul Then
                errors.Add($"{payload.documentNumber} - {result.ErrorMessage}")
            Else
                Dim id As Integer = CInt(invoice(0)("Id"))
                ' The order is flagged only after a successful post. A post that succeeds but
                ' fails to flag still adds an error for this order.
                Dim markResult As IMethodResult = SetPurchaseOrderExported(id)
                If Not markResult.Result = IMethodResult.MethodResultStatus.SuccessFul Then
                    errors.Add($"{payload.documentNumber} - {markResult.ErrorMessage}")
                End If
            End If
            result = Nothing

        Next

        If errors.Any() Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(",", errors))
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)
        End If

    End Function

    ''' <summary>
    ''' Opens the order, stamps the export time, sets the exported flag and saves. A failed open or
    ''' save returns that failure unchanged.
    ''' </summary>
    Private Function SetPurchaseOrderExported(id As Integer) As IMethodResult
        Dim po As New PurchaseOrder(_sysArgs)
        Dim mRet = po.OpenRecord(id)
        If Not mRet.Result = IMethodResult.MethodResultStatus.SuccessFul Then
            Return mRet
        End If
        po.ExportedDateTime = Now
        po.Exported = True
        mRet = po.SaveRecord()
        If Not mRet.Result = IMethodResult.MethodResultStatus.SuccessFul Then
            Return mRet
        End If

        po = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)
    End Function


    ''' <summary>
    ''' Must run before the line builders, because it fills _invoiceLineDetails and
    ''' _operationalCostLines for all selected Ids. It then returns header rows limited to those Ids
    ''' with a unit price above zero, grouped so that each header combination appears once.
    ''' </summary>
    Private Function FetchExportData() As DataTable

        Dim invoiceIds = (From row In _invoiceData
                          Select CInt(row("Id"))).Distinct().ToList()

        _invoiceLineDetails = LoadInvoiceLineDetails(invoiceIds)
        _operationalCostLines = LoadCostLineDetails(invoiceIds)

        Dim where As String = String.Empty
        Dim query As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim dt As DataTable = New DataTable
        Dim filterList As List(Of IFilterParameter) = New List(Of IFilterParameter)
        filterList.Add(New FilterParameter("Id", DbType.Int32, invoiceIds))
        filterList.Add(New FilterParameter("UnitPrice", DbType.Decimal, 0, ">"))
        Dim args = New FilterArguments(filterList)
        where = CreateWhereFromArrayList(args)

        query = "SELECT Id, PurchaseOrderNumber, Code as SupplierCode, Supplier, InvoiceDate, CreatedDateTime, InvoiceNumber, FacilityCode, InwardsReceiptTypeId, ProductionCompanyName FROM vw_InvoiceLinesPurchaseOrders"
        groupBy = " GROUP BY Id, PurchaseOrderNumber, Code, Supplier, InvoiceDate, CreatedDateTime, InvoiceNumber, FacilityCode, InwardsReceiptTypeId, ProductionCompanyName"
        Return ExecuteQuery(query, where, args, groupBy)
    End Function


    Private Function PurchaseOrderPayloadLines(invoice As DataTable) As List(Of PurchaseOrderPayloadLine)
        Dim purchaseOrderLines As New List(Of PurchaseOrderPayloadLine)
        ' Only product lines whose PurchaseOrderId matches this order's Id are used.
        For Each row In (From lineRow In _invoiceLineDetails Where CInt(lineRow("PurchaseOrderId")) = CInt(invoice.Rows(0)("Id")))


            Dim GlCode As String = String.Empty
            ' A blank or whitespace GL code on the line falls back to the configured default.
            If Not String.IsNullOrWhiteSpace(NzStr(row, "GLCode")) Then
                GlCode = NzStr(row, "GLCode")
            Else
                GlCode = _glCode
            End If

            ' Line numbers are the counter followed by four zeros: counter 1 gives 10000, and
            ' counter 12 gives 120000.
            Dim purchLine = New PurchaseOrderPayloadLine() With {
                  .lineNumber = $"{_lineCount}0000",
                  .type = "G/L Account",
                 .number = GlCode,
                    .description = $"{NzStr(row, "SubVarietyDescription")} - {NzStr(row, "GradeDescription")} - {NzStr(row, "ProductSizeDescription")}",
                    .directUnitCost = CDec(row("UnitPrice")),
                    .quantity = CDec(row("Quantity")),
                    .dimensions = PayloadLineDimensions(row),
                    .unitOfMeasureCode = NzStr(row, "UnitOfMeasureCode")
                }

            ' Zero-cost lines are dropped without using up a line number, so the numbers stay
            ' consecutive.
            If purchLine.directUnitCost <> 0 Then
                purchaseOrderLines.Add(purchLine)

                _lineCount += 1
            End If
        Next
        ' Cost lines are appended after product lines and continue the same numbering.
        purchaseOrderLines.AddRange(PurchaseOrderCostLines(invoice))


        Return purchaseOrderLines
    End Function

    Private Function PurchaseOrderCostLines(invoice As DataTable) As List(Of PurchaseOrderPayloadLine)
        Dim purchaseOrderLines As New List(Of PurchaseOrderPayloadLine)
        For Each row In (From lineRow In _operationalCostLines Where CInt(lineRow("PurchaseOrderId")) = CInt(invoice.Rows(0)("Id")))
            ' The rate is negated so each cost becomes a deduction on the document: a rate of 2.50
            ' with quantity 100 gives a unit cost of -2.50 on 100 units. The account number comes
            ' straight from the row's accounting code, with no fallback.
            Dim purchLine = New PurchaseOrderPayloadLine() With {
                  .lineNumber = $"{_lineCount}0000",
                  .type = "G/L Account",
                    .number = row("AccountingCode"),
                   .description = $"{NzStr(row, "SundryCostTypeCode")} - {NzStr(row, "SundryCostTypeDescription")}",
                    .unitOfMeasureCode = NzStr(row, "UnitOfMeasure"),
                    .directUnitCost = CDec(row("Rate")) * -1,
                    .quantity = CDec(row("Quantity")),
                    .dimensions = CostPayloadLineDimensions(row)
                }

            If purchLine.directUnitCost <> 0 Then
                purchaseOrderLines.Add(purchLine)

                _lineCount += 1
            End If
        Next
        Return purchaseOrderLines
    End Function


    ''' <summary>
    ''' Loads product lines for all orders at once, filtered to the given order Ids and to unit
    ''' prices above zero.
    ''' </summary>
    Private Function LoadInvoiceLineDetails(invoiceIds As List(Of Integer)) As DataTable

        Dim where As String = String.Empty
        Dim query As String = String.Empty
        Dim dt As DataTable = New DataTable
        Dim filterList As List(Of IFilterParameter) = New List(Of IFilterParameter)
        filterList.Add(New FilterParameter("vw_BcPurchaseOrderLineDimension", "PurchaseOrderId", DbType.Int32, invoiceIds.ToList))
        filterList.Add(New FilterParameter("vw_BcPurchaseOrderLineDimension", "UnitPrice", DbType.Decimal, 0, ">"))
        Dim args = New FilterArguments(filterList)
        where = CreateWhereFromArrayList(args)

        query = "SELECT PurchaseOrderId, FacilityCode, SubVarietyCode, SupplierModuleCode, SubVarietyDescription, ProductSizeDescription, GradeDescription, UnitPrice, AccountingBranchCode, Quantity, UnitOfMeasureCode, GLCode, GLDescription FROM vw_BcPurchaseOrderLineDimension"
        Return ExecuteQuery(query, where, args)
    End Function

    ''' <summary>
    ''' Loads cost lines for all orders at once, filtered to the given order Ids and to rates above
    ''' zero. Every cost line built from these rows therefore has a negative unit cost.
    ''' </summary>
    Private Function LoadCostLineDetails(invoiceIds As List(Of Integer)) As DataTable

        Dim where As String = String.Empty
        Dim query As String = String.Empty
        Dim dt As DataTable = New DataTable
        Dim filterList As List(Of IFilterParameter) = New List(Of IFilterParameter)
        filterList.Add(New FilterParameter("vw_BcPurchaseOrderCostLines", "PurchaseOrderId", DbType.Int32, invoiceIds.ToList))
        filterList.Add(New FilterParameter("vw_BcPurchaseOrderCostLines", "Rate", DbType.Decimal, 0, ">"))
        Dim args = New FilterArguments(filterList)
        where = CreateWhereFromArrayList(args)

        query = "SELECT PurchaseOrderId, FacilityCode, SubVarietyCode, Rate, Quantity, AccountingCode, AccountingDescription, SundryCostTypeCode, SundryCostTypeDescription, AccountingBranchCode, SupplierModuleCode, UnitOfMeasure FROM vw_BcPurchaseOrderCostLines"
        Return ExecuteQuery(query, where, args)
    End Function


End Class
