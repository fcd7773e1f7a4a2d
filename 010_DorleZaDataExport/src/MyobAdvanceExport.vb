Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core

''' <summary>
''' Exports sales invoices (TypeId 1) and grower payments (TypeId 7) to MYOB Advanced through its
''' REST service.
''' </summary>
Public Class MyobAdvanceExport : Implements IAccountingExport
    Private _sysArgs As ISystemArguments
   
    
#Region " Construction "
    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub
#End Region


    Public Function Export(ByVal exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
       
        'Ok, get Sales Invoices / Grower Payments out of the way first by doing a select from the InvoiceLinesExport table where the id is in the datatable (TypeId = 1 Sales Invoices, TypeId = 7 Purchase ordres)
        'If we do it this way then we are in agreement with the data that is displayed on screen.
        'I should make a generic method ie ExportSalesInvoices(ByVal exportData As DataTable) and ExportPurchaseOrders(ByVal exportData As DataTable)
        'Then if TypeId = 1 then we can call the ExportSalesInvoices method passing the data table (this makes debugging easer aswell as the code is seperate for each export type)
        'Then in the method get linq list of Id's from datatable then fetch datatable from this list of ints

        'so basically do all the bone work in the base method then seperate method to do the export logic based on type

        For Each grp In exportData.AsEnumerable.GroupBy(Function(x) x("TypeId"))
            Select Case CInt(grp(0)("TypeId"))
                Case 1
                    Return ExportSalesInvoice(grp.CopyToDataTable)
                Case 7
                    Return ExportPurchaseOrderGroup(grp.CopyToDataTable)
                Case Else
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End Select
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Fetches the sales invoice lines again by Id, builds one invoice per invoice number, and
    ''' posts them in order.
    ''' </summary>
    Private Function ExportSalesInvoice(ByVal exportData As DataTable) As IMethodResult
        Dim lstIds = (From dr As DataRow In exportData Select dr.NzInt("Id"))
        Dim dt = FetchSalesInvoiceExportData(lstIds)
        Dim rsp As String = String.Empty
        Dim lstMyobSalesInvoices = GetSalesInvoiceJson(dt)
        Dim appReg = Registry.AppReg(_sysArgs)
        Using proxy As New MyobAdvancedRestService(appReg.AccountingAPIUrl, appReg.AccountingAPIUserName, appReg.AccountingAPIPassword, appReg.AccountingAPICompany, appReg.MYOBBranch, "17.200.001")
            Dim hdlr As New MyobSalesInvoiceHandler
            For Each myobInvoice In lstMyobSalesInvoices
                ' Invoices are posted one at a time. The first failure returns rsp, and invoices
                ' already created before it are not undone here.
                Dim res = hdlr.Create(proxy, myobInvoice, rsp)
                If Not res.IsSuccessStatusCode Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, rsp)
                End If
            Next
        End Using
        appReg = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Same flow as ExportSalesInvoice, but it never merges lines into a single invoice.
    ''' </summary>
    Private Function ExportPurchaseOrderGroup(ByVal exportData As DataTable) As IMethodResult
        Dim lstIds = (From dr As DataRow In exportData Select dr.NzInt("Id"))
        Dim dt = FetchPurchaseOrderGroupExportData(lstIds)
        Dim rsp As String = String.Empty
        Dim lstMyobInvoices = GetGrowerPaymentJson(dt)
        Dim appReg = Registry.AppReg(_sysArgs)
        Using proxy As New MyobAdvancedRestService(appReg.AccountingAPIUrl, appReg.AccountingAPIUserName, appReg.AccountingAPIPassword, appReg.AccountingAPICompany, appReg.MYOBBranch, "17.200.001")
            Dim hdlr As New MyobGrowerPaymentHandler
            For Each myobInvoice In lstMyobInvoices
                Dim res = hdlr.Create(proxy, myobInvoice, rsp)
                If Not res.IsSuccessStatusCode Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed, rsp)
                End If
            Next
        End Using
        appReg = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Private Function FetchSalesInvoiceExportData(ByVal salesInvoiceIds As IEnumerable(Of Integer)) As DataTable
        Dim ivle As New vw_InvoiceLinesExport(_sysArgs, Nothing)
        Dim args As New vw_InvoiceLinesExport.FilterArguments
        args.Ids("=") = salesInvoiceIds.ToList
        args.TypeId("=") = 1
        Dim dt = ivle.ListAsDataTable(args)

        ' Clone copies only the schema, so the Merge and ImportRow calls below add rows with
        ' matching columns.
        Dim dtNew As DataTable = dt.Clone

        If dt.AsEnumerable.Any(
            Function(dr)
                Return CBool(dr("GenerateSingleSalesInvoice"))
            End Function
        ) Then

            'Problem is we are splitting into rowgroups based on a column value
            'So it's going to be an issue with sum? We'll have to handle specific fields ourselves with the aggregates
            'The problem is the fields that we want summed are also the group by fields ie ProductCode quantity tot

            'divide into two sets ie single invoice records, non single invoice records
            Dim singleInvoiceRecords = From dr As DataRow In dt Where CBool(dr("GenerateSingleSalesInvoice"))
            Dim nonSingleInvoiceRecords = dt.AsEnumerable.Except(singleInvoiceRecords)

            ' CopyToDataTable throws on an empty sequence, so this check is needed when every row
            ' is flagged for a single invoice.
            If nonSingleInvoiceRecords IsNot Nothing AndAlso nonSingleInvoiceRecords.Count > 0 Then
                dtNew.Merge(nonSingleInvoiceRecords.CopyToDataTable)
            End If

            For Each invGrp In singleInvoiceRecords.GroupBy(Function(dr) dr.NzInt("OrderID"))
                For Each prodGrp In invGrp.GroupBy(Function(dr) dr.NzStr("ProductCode"))
                    ' The first row of each OrderID and ProductCode group is changed in place and
                    ' then copied into dtNew. Quantity and Amount are summed (for example 10, 5
                    ' and 5 give 20); every other column keeps the first row's value.
                    Dim ivlFirstProdRec = prodGrp.First
                    'Set InvoiceNumber to OrderNumber - remove invoice number
                    Dim invoiceStringValue As String = ivlFirstProdRec.NzStr("InvoiceNumber")
                    ' Turns "123/1" into "123" so all lines of one order share an invoice number.
                    ' If the value has no "/", IndexOf returns -1 and Substring throws
                    ' ArgumentOutOfRangeException, which ends the whole export.
                    ivlFirstProdRec("InvoiceNumber") = invoiceStringValue.Substring(0, invoiceStringValue.IndexOf("/"))    'Assumed InvoiceNumber is like 123/1  We should strip the  /1  or whatever suffix
                    'Set Quantity to sum of quantity for all lines in group
                    ivlFirstProdRec("Quantity") = prodGrp.Sum(Function(dr) dr.NzDec("Quantity"))
                    ivlFirstProdRec("Amount") = prodGrp.Sum(Function(dr) dr.NzDec("Amount"))
                    'Import first row of this grouping into new datatable
                    dtNew.ImportRow(ivlFirstProdRec)
                Next
            Next
        Else
            ' When no row asks for a single invoice, the fetched table is returned as it is.
            dtNew = dt
        End If

        Return dtNew

    End Function

    ''' <summary>
    ''' Returns the view rows unchanged; no per-order merging is done for grower payments.
    ''' </summary>
    Private Function FetchPurchaseOrderGroupExportData(ByVal purchaseOrderGroupIds As IEnumerable(Of Integer)) As DataTable
        Dim ivle As New vw_InvoiceLinesExport(_sysArgs, Nothing)
        Dim args As New vw_InvoiceLinesExport.FilterArguments
        args.Ids("=") = purchaseOrderGroupIds.ToList
        args.TypeId("=") = 7
        Return ivle.ListAsDataTable(args)
    End Function

    Private Function GetSalesInvoiceJson(ByVal exportData As DataTable) As IEnumerable(Of MyobAdvancedJson_SalesInvoice)
        Dim lstSi As New List(Of MyobAdvancedJson_SalesInvoice)
        ' One invoice is built per InvoiceNumber, and its header fields come from the group's
        ' first row. After merging, all lines of a single-invoice order fall into one group.
        For Each siGrp In exportData.AsEnumerable.GroupBy(Function(dr) dr.NzStr("InvoiceNumber"))
            Dim si As New MyobAdvancedJson_SalesInvoice
            si.Customer = siGrp.First()("Code").ToString
            si.CustomerOrder = siGrp.First()("PONumber").ToString
            si.Date = CDate(siGrp.First()("InvoiceDate"))
            si.Description = "Sales Invoice - " & siGrp.First()("InvoiceNumber").ToString
            si.ReferenceNbr = siGrp.First()("InvoiceNumber").ToString

            si.Type = "INVOICE"

            Dim lstSiDetail As New List(Of MyobAdvancedJson_SalesInvoiceDetail)
            Dim lstSiTaxDetail As New List(Of MyobAdvancedJson_SalesInvoiceTaxDetail)
            Dim td As New MyobAdvancedJson_SalesInvoiceTaxDetail
            td.TaxRate = GSTRate.GetGSTRate(Now, _sysArgs)
            td.TaxID = "GST"

            Dim tdZeroRate As New MyobAdvancedJson_SalesInvoiceTaxDetail
            tdZeroRate.TaxRate = 0
            tdZeroRate.TaxID = "GSTFREE"

            For Each row As DataRow In siGrp
                Dim det As New MyobAdvancedJson_SalesInvoiceDetail
                det.Account = row.NzStr("Account")
                det.Amount = row.NzDec("Amount")
                det.Branch = row.NzStr("Branch")
                det.Description = row.NzStr("ProductDescription")
                det.LineNbr = row.NzInt("LineNumber")
                det.Qty = row.NzDec("Quantity")
                det.Subaccount = row.NzStr("SubAccount")
                det.UnitPrice = row.NzDec("UnitPrice")
                ' Lines with a zero unit price are dropped before the tax totals, so they add
                ' nothing to either tax line.
                If CDec(det.UnitPrice) = 0 Then Continue For

                ' Lids and cartons both map to PACK. Any other unit type leaves UOM unset.
                Select Case row.NzDec("OrderUnitTypeID")
                    Case 2 'lid
                        det.UOM = "PACK"
                    Case 3 'carton
                        det.UOM = "PACK"
                    Case 1 'kg
                        det.UOM = "KG"
                End Select

                lstSiDetail.Add(det)

                ' GST applies only when both the line flag and the product flag are true. Every
                ' other line goes into the GSTFREE total.
                If CBool(row("GSTApplicable")) Then
                    If CBool(row("GstApplicableProduct")) Then
                        td.TaxableAmount += det.Amount
                    Else
                        tdZeroRate.TaxableAmount += det.Amount
                    End If
                Else
                    tdZeroRate.TaxableAmount += det.Amount
                End If
            Next

            ' TaxRate is a percentage: a taxable 200 at rate 10 gives a tax of 20. The rate is
            ' looked up for the current time, not for InvoiceDate.
            td.TaxAmount = td.TaxableAmount * (td.TaxRate / 100)
            tdZeroRate.TaxAmount = 0

            ' Both tax lines are always sent, even when a total is zero.
            lstSiTaxDetail.Add(td)
            lstSiTaxDetail.Add(tdZeroRate)

            si.Details = lstSiDetail
            si.TaxDetails = lstSiTaxDetail

            lstSi.Add(si)
        Next
        Return lstSi
    End Function

    Private Function GetGrowerPaymentJson(ByVal exportData As DataTable) As IEnumerable(Of MyobAdvancedJson_GrowerPayment)
        Dim lstSi As New List(Of MyobAdvancedJson_GrowerPayment)
        For Each siGrp In exportData.AsEnumerable.GroupBy(Function(dr) dr.NzStr("InvoiceNumber"))
            Dim si As New MyobAdvancedJson_GrowerPayment
            si.VendorRef = siGrp.First()("InvoiceNumber").ToString
            si.Vendor = siGrp.First()("Supplier").ToString
            si.Date = CDate(siGrp.First()("InvoiceDate"))
            si.Description = "Grower Payment " & siGrp.First()("InvoiceNumber").ToString

            Dim lstSiDetail As New List(Of MyobAdvancedJson_GrowerPaymentDetail)
            Dim lstSiTaxDetail As New List(Of MyobAdvancedJson_SalesInvoiceTaxDetail)
            Dim td As New MyobAdvancedJson_SalesInvoiceTaxDetail
            td.TaxRate = GSTRate.GetGSTRate(Now, _sysArgs)
            td.TaxID = "GST"

            Dim tdZeroRate As New MyobAdvancedJson_SalesInvoiceTaxDetail
            tdZeroRate.TaxRate = 0
            tdZeroRate.TaxID = "GSTFREE"

            For Each row As DataRow In siGrp
                Dim det As New MyobAdvancedJson_GrowerPaymentDetail
                det.Account = row.NzStr("Account")
                det.Qty = row.NzDec("Quantity")
                ' The branch comes from the registry setting for every line, not from the row's
                ' Branch column.
                det.Branch = Registry.AppReg(_sysArgs).MYOBBranch
                det.UnitCost = row.NzDec("UnitPrice")
                det.Subaccount = row.NzStr("SubAccount")
                det.TransactionDescription = row.NzStr("ProductCode")
                det.TaxCategory = "DEFAULTD"

                If CBool(row("GSTApplicable")) Then
                    If CBool(row("GstApplicableProduct")) Then
                        td.TaxableAmount += row.NzDec("Amount")
                    Else
                        tdZeroRate.TaxableAmount += row.NzDec("Amount")
                        ' Lines without GST are marked GSTFREE. All other lines keep DEFAULTD.
                        det.TaxCategory = "GSTFREE"
                    End If
                Else
                    tdZeroRate.TaxableAmount += row.NzDec("Amount")
                    det.TaxCategory = "GSTFREE"
                End If

                lstSiDetail.Add(det)
            Next

            td.TaxAmount = td.TaxableAmount * (td.TaxRate / 100)
            tdZeroRate.TaxAmount = 0

            lstSiTaxDetail.Add(td)
            lstSiTaxDetail.Add(tdZeroRate)

            si.Details = lstSiDetail
            si.TaxDetails = lstSiTaxDetail

            lstSi.Add(si)
        Next
        Return lstSi
    End Function

    ''' <summary>
    ''' Opening and closing the service with the registry credentials is the whole test. Any
    ''' exception becomes a failed result.
    ''' </summary>
    Public Function TestApiConnection() As IMethodResult
        Try
            Dim appReg = Registry.AppReg(_sysArgs)
            ' The branch here is always "MAIN", not the MYOBBranch registry setting used by the
            ' exports.
            Using proxy As New MyobAdvancedRestService(appReg.AccountingAPIUrl, appReg.AccountingAPIUserName, appReg.AccountingAPIPassword, appReg.AccountingAPICompany, "MAIN", "17.200.001")

            End Using
            appReg = Nothing
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

End Class
