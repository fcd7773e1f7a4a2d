' Writes invoice export rows to timestamped CSV files in a folder read from the registry, with
' names prefixed for Xero. Export splits the input by TypeId: service-invoice ids go to a separate
' daily-charge CSV, and the other rows go through FetchDataForExport and then CreateCsv.
' FetchDataForExport either merges sale and cost invoice tables, or, when the FenmeBex switch is
' on, builds grouped Xero-column rows from sale lines plus BCTI and cost lines. The helpers read
' the folder and switch fields, which only Export sets, so they depend on Export having run first.
Imports System.IO
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class XeroExport
    Implements IAccountingExport

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Set at the start of each Export call. CreateCsv may append a trailing backslash, and that
    ''' change stays on the field for later calls on the same instance.
    ''' </summary>
    Private _exportFolder As String
    ''' <summary>
    ''' When True, FetchDataForExport builds the grouped Xero-column table and changes the output
    ''' file name.
    ''' </summary>
    Private _useFenmeBexDocs As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Returns Row_Update_Successful even when neither CSV is written because there were no rows.
    ''' Any exception becomes a Failure result that carries the message.
    ''' </summary>
    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export

        Try
            ' The registry is read again on every call, so a changed folder or switch takes effect
            ' on the next export.
            With DorleZa.BusinessObjects.Registry _
                                .AppReg(_sysArgs)
                _exportFolder = .InvoiceExportFolder
                _useFenmeBexDocs = .UseFenmeBexDocuments
            End With
            ' The ddMMyy.HHmmss pattern gives six date digits, a dot and six time digits, so
            ' exports made within the same second get the same name.
            Dim fileName = $"Xero_BCTI_exporteddate{Now:ddMMyy.HHmmss}.csv"

            Dim dailyServiceCharges = (From row In exportData
            Where row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.ServiceInvoice
            Select row.NzInt("Id")).ToList

            ' This query is deferred. Count and CopyToDataTable each run it over exportData again.
            Dim invoiceData = (From row In exportData
                               Where Not row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.ServiceInvoice)

            ' CopyToDataTable throws on an empty sequence, so the Count check is what lets
            ' service-only exports succeed.
            If invoiceData.Count > 0 Then
                ' fileName is passed ByRef and may be replaced by the FenmeBex name, so CreateCsv
                ' must run after this call.
                Dim exportTable = FetchDataForExport(invoiceData.CopyToDataTable, fileName)
                CreateCsv(exportTable, fileName)
            End If

            If dailyServiceCharges.Count > 0 Then
                CreateDailyChargeCsv(dailyServiceCharges)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Row_Update_Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the given service invoice ids in the view and writes its rows to their own CSV,
    ''' separate from the main invoice file.
    ''' </summary>
    Private Sub CreateDailyChargeCsv(serviceInvoiceIds As IEnumerable(Of Integer))
        Dim sic As New vw_ServiceInvoiceXeroExport(_sysArgs, Nothing)
        Dim args As New vw_ServiceInvoiceXeroExport.FilterArguments
        args.ServiceInvoiceIds("=") = serviceInvoiceIds
        Try
            Dim dt = sic.ListAsDataTable(args)
            ' The id column is needed only for filtering, so it is dropped before writing.
            dt.Columns.Remove(dt.Columns("ServiceInvoiceId"))
            Dim dailyFilename = $"Xero_DailyInvoice_exporteddate{Now:ddMMyy.HHmmss}.csv"
            ' This path uses Path.Combine directly and does not get the trailing-backslash step
            ' that CreateCsv applies.
            dailyFilename = Path.Combine(_exportFolder, dailyFilename)
            Torvovia.Core.Data.DataTableToCSV(dt, dailyFilename)
        Catch ex As Exception
            ' The original exception and its message are discarded, so Export reports only this
            ' fixed text.
            Throw New Exception("Failed to export Service Invoice CSV")
        End Try


    End Sub

    ''' <summary>
    ''' Returns the table to write. Filename is ByRef so the FenmeBex branch can replace the
    ''' caller's name.
    ''' </summary>
    Private Function FetchDataForExport(exportData As DataTable, ByRef filename As String) As DataTable
        Dim saleDt As New DataTable
        Dim ids = (From g In exportData
                   Select g.NzInt("Id")).ToList()
        If _useFenmeBexDocs Then
            ' The FenmeBex name uses yyyyMMddHHmmss with no prefix or dot, for example INV_
            ' followed by fourteen digits.
            filename = $"INV_{Now:yyyyMMddHHmmss}.csv"
            Return FetchFenmeBexExportData(ids)
        Else
            Dim invoiceData As New vw_InvoiceLinesExportBcti(_sysArgs, Nothing)
            ' Merging into an empty table takes on the first result's schema. The second merge
            ' adds any columns the cost rows have that the sale rows lack.
            saleDt.Merge(invoiceData.FetchSaleInvociesForExport(ids))
            saleDt.Merge(invoiceData.FetchCostInvociesForExport(ids))

            Dim sort As New DataView(saleDt)

            sort.Sort = "InvoiceDate, InvoiceNumber"
            Return sort.ToTable
        End If
    End Function

    ''' <summary>
    ''' Builds one output row per group of invoice number, type, variety and sale flag. It sums
    ''' quantities and averages the unit amount, then fills dates and prefixed invoice numbers by
    ''' invoice type.
    ''' </summary>
    Private Function FetchFenmeBexExportData(ids As List(Of Integer)) As DataTable

        Dim prod As New Product(_sysArgs)
        Dim invoiceData As New vw_InvoiceLinesExport(_sysArgs, Nothing)
        Dim args As New vw_InvoiceLinesExport.FilterArguments
        args.Ids("=") = ids
        ' BCTI rows are excluded here because GetBCTIData supplies them with their own columns.
        ' Lines whose unit price is zero or below are also dropped.
        args.TypeId("<>") = BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice
        args.UnitPrice(">") = 0

        Dim saleDt = invoiceData.ListAsDataTable(args, False)
        saleDt.Columns.Add(New DataColumn("Variety", GetType(String)) With {.DefaultValue = ""})
        saleDt.Columns.Add(New DataColumn("VarietyDescription", GetType(String)) With {.DefaultValue = ""})
        For Each row In saleDt.Rows
            ' When the product code does not open a product, the code and description stand in as
            ' variety, so the grouping and the account code still get a value.
            If prod.OpenRecordByProductCode(row("ProductCode")).Result = IMethodResult.MethodResultStatus.Row_Update_Successful Then
                row("Variety") = prod.Variety.VarietyCode
                row("VarietyDescription") = prod.Variety.VarietyDescription
            Else
                row("Variety") = row("ProductCode")
                row("VarietyDescription") = row("ProductDescription")
            End If
        Next
        Dim bctiData = GetBCTIData(ids)
        ' Merge adds any columns that exist in only one table, leaving them null on the other
        ' table's rows.
        saleDt.Merge(bctiData)
        Dim xeroTable As New DataTable
        xeroTable.Columns.AddRange({
      New DataColumn("*ContactName") With {.DefaultValue = ""},
       New DataColumn("EmailAddress") With {.DefaultValue = ""},
       New DataColumn("POAddressLine1") With {.DefaultValue = ""},
       New DataColumn("POAddressLine2") With {.DefaultValue = ""},
       New DataColumn("POAddressLine3") With {.DefaultValue = ""},
       New DataColumn("POAddressLine4") With {.DefaultValue = ""},
       New DataColumn("POCity") With {.DefaultValue = ""},
       New DataColumn("PORegion") With {.DefaultValue = ""},
       New DataColumn("POPostalCode") With {.DefaultValue = ""},
       New DataColumn("POCountry") With {.DefaultValue = ""},
       New DataColumn("*InvoiceNumber") With {.DefaultValue = ""},
       New DataColumn("Reference") With {.DefaultValue = ""},
       New DataColumn("*InvoiceDate") With {.DefaultValue = ""},
       New DataColumn("*DueDate") With {.DefaultValue = ""},
       New DataColumn("InventoryItemCode") With {.DefaultValue = ""},
       New DataColumn("*Description") With {.DefaultValue = ""},
       New DataColumn("*Quantity") With {.DefaultValue = ""},
       New DataColumn("*UnitAmount") With {.DefaultValue = ""},
       New DataColumn("Discount") With {.DefaultValue = ""},
       New DataColumn("*AccountCode") With {.DefaultValue = ""},
       New DataColumn("*TaxType") With {.DefaultValue = "No GST (0%)"},
       New DataColumn("TrackingName1") With {.DefaultValue = ""},
       New DataColumn("TrackingOption1") With {.DefaultValue = ""},
       New DataColumn("TrackingName2") With {.DefaultValue = ""},
       New DataColumn("TrackingOption2") With {.DefaultValue = ""},
       New DataColumn("Currency") With {.DefaultValue = ""},
       New DataColumn("BrandingTheme") With {.DefaultValue = ""},
                New DataColumn("TypeId") With {.DefaultValue = 0}
     })
        ' Only Key members take part in equality for VB anonymous types, so rows group by invoice
        ' number, type, variety and whether the line is a sale.
        For Each grp In saleDt.AsEnumerable.GroupBy(Function(g) New With {
                             Key .Reference = g("InvoiceNumber"),
                             Key .Type = g("TypeId"),
                             Key .Variety = g("Variety"),
                             Key .IsSale = g("IsSale")})

            Dim newRow As DataRow = xeroTable.NewRow
            ' Contact and every other per-row value are taken from the group's first row.
            newRow("*ContactName") = grp(0)("Code")
            newRow("*Quantity") = grp.Sum(Function(s) s.NzDec("Quantity"))
            ' The unit amount is the total amount divided by the total quantity. For example,
            ' quantities 3 and 2 with amounts 30 and 25 give 55 / 5 = "11.00". A group whose
            ' quantities sum to zero raises a division error, which Export returns as a Failure.
            newRow("*UnitAmount") = Format(grp.Sum(Function(s) s.NzDec("Amount")) / CDec(newRow("*Quantity")), "0.00")
            newRow("*AccountCode") = grp.Key.Variety

            newRow("TypeId") = grp.Key.Type
            ' Overrides the column default "No GST (0%)" only when the first row in the group is
            ' flagged as GST applicable.
            If grp(0)("GSTApplicable") Then newRow("*TaxType") = "GST"

            Select Case grp.Key.Type
                Case BusinessObjects.Util.InvoiceType.SalesInvoice
                    newRow("*InvoiceDate") = CDate(grp(0)("OrderDate")).ToShortDateString
                    newRow("*DueDate") = CDate(grp(0)("OrderDate")).ToShortDateString
                    ' Keeps the text before the first slash, so "1234/5" becomes "INV-1234". A
                    ' number without a slash makes IndexOf return -1, and Substring then throws.
                    newRow("*InvoiceNumber") = $"INV-{CStr(grp(0)("InvoiceNumber")).Substring(0, CStr(grp(0)("InvoiceNumber")).IndexOf("/"))}"
                    newRow("*Description") = grp(0)("VarietyDescription")
                Case BusinessObjects.Util.InvoiceType.CreditInvoice
                    Dim credit As New CreditNote
                    credit.OpenRecord(grp(0)("Id"))
                    ' Credit and debit rows are dated from the linked order's order date, not from
                    ' the invoice row.
                    Dim nextWeek = credit.Order.OrderDate
                    newRow("*InvoiceDate") = nextWeek.ToShortDateString
                    newRow("*DueDate") = nextWeek.ToShortDateString
                    ' All slashes are removed, so "1234/5" becomes "INVCRE-12345".
                    newRow("*InvoiceNumber") = $"INVCRE-{CStr(grp(0)("InvoiceNumber")).Replace("/", "")}"
                    newRow("*Description") = grp(0)("VarietyDescription")
                Case BusinessObjects.Util.InvoiceType.DebitInvoice
                    Dim Charge As New DebitNote
                    Charge.OpenRecord(grp(0)("Id"))
                    Dim nextWeek = Charge.Order.OrderDate
                    newRow("*InvoiceDate") = nextWeek.ToShortDateString
                    newRow("*DueDate") = nextWeek.ToShortDateString
                    newRow("*InvoiceNumber") = $"INVDEB-{CStr(grp(0)("InvoiceNumber")).Replace("/", "")}"
                    newRow("*Description") = grp(0)("VarietyDescription")
                Case BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice
                    newRow("*InvoiceNumber") = $"RCTI-{CStr(grp(0)("InvoiceNumber"))}"
                    newRow("*InvoiceDate") = CDate(grp(0)("InvoiceDate")).ToShortDateString
                    newRow("*DueDate") = CDate(grp(0)("InvoiceDate")).ToShortDateString
                    newRow("*Description") = grp(0)("VarietyDescription")
                    ' Cost lines from GetBCTIData have IsSale False. Their already formatted
                    ' amount is negated, so "11.00" becomes -11.
                    If Not CBool(grp(0)("isSale")) Then newRow("*UnitAmount") *= -1

            End Select
            xeroTable.Rows.Add(newRow)
        Next

        Dim sort As New DataView(xeroTable)
        ' Sorting by TypeId keeps the different invoice types in a fixed order within each invoice
        ' number. The column is removed after the sort because it is not part of the CSV layout.
        sort.Sort = "*InvoiceNumber asc, typeId asc"
        xeroTable = sort.ToTable
        xeroTable.Columns.Remove("typeId")
        Return xeroTable

    End Function

    ''' <summary>
    ''' Combines BCTI report rows with payment invoice cost rows and renames their columns to Id,
    ''' Code, Variety, Amount and GSTApplicable. This lets the caller's Merge align them with the
    ''' sale lines.
    ''' </summary>
    Private Function GetBCTIData(ids As List(Of Integer)) As DataTable
        Dim bcti As New vw_BctiReport(_sysArgs, Nothing)
        Dim args As New vw_BctiReport.FilterArguments
        args.PaymentInvoiceIds("=") = ids

        Dim costArgs As New vw_PaymentInvoiceCosts.FilterArguments
        costArgs.PaymentInvoiceIds("=") = ids


        Dim bctiDt = bcti.ListAsDataTable(args)
        bctiDt.Columns.Add(New DataColumn("GSTApplicable", GetType(Boolean)) With {.DefaultValue = False})
        bctiDt.Columns.Add(New DataColumn("InvoiceNumber", GetType(String)) With {.DefaultValue = ""})
        bctiDt.Columns.Add(New DataColumn("InvoiceDate", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
        bctiDt.Columns.Add(New DataColumn("TypeId", GetType(Integer)) With {.DefaultValue = BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice})
        bctiDt.Columns.Add(New DataColumn("IsSale", GetType(Boolean)) With {.DefaultValue = True})
        ' Rows whose PaymentInvoice record fails to open keep the defaults: no GST, an empty
        ' number and EmptyDateValue.
        For Each grp In bctiDt.AsEnumerable.GroupBy(Function(g) g("PaymentInvoiceId"))

            For Each row In grp
                Dim pi As New PaymentInvoice(_sysArgs)
                ' Each row reopens the record of its group's first row, so every row in a group
                ' gets the same invoice details.
                If pi.OpenRecord(grp(0)("PaymentInvoiceId")).Result = IMethodResult.MethodResultStatus.Row_Update_Successful Then
                    row("GSTApplicable") = pi.Supplier.Entity.GstApplicable
                    row("InvoiceNumber") = pi.InvoiceNumber
                    row("InvoiceDate") = pi.InvoiceDate
                End If
            Next
        Next

        Dim costDt = New vw_PaymentInvoiceCosts(_sysArgs, Nothing).ListAsDataTable(costArgs)
        costDt.Columns.Add(New DataColumn("costLineGSTApplicable", GetType(Boolean)) With {.DefaultValue = False})
        costDt.Columns.Add(New DataColumn("TypeId", GetType(Integer)) With {.DefaultValue = BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice})
        costDt.Columns.Add(New DataColumn("IsSale", GetType(Boolean)) With {.DefaultValue = False})

        ' The view's GSTApplicable values are copied into a new Boolean column. That column
        ' replaces the original under the same name, so it matches the Boolean column in bctiDt.
        For Each row In costDt.Rows
            row("costLineGSTApplicable") = CBool(row("GSTApplicable"))
        Next
        Dim varietyCode = ""
        Dim varietyDesc = ""
        For Each grp In costDt.AsEnumerable.GroupBy(Function(g) g("CostTypeCode"))

            ' Cost type -2 is left with the VarietyCode and VarietyDescription that came from the
            ' view. Every other cost type takes its accounting code and description from the
            ' CostType record.
            If CInt(grp(0)("CostTypeId")) <> -2 Then
                Dim costType As New CostType(_sysArgs)
                costType.OpenRecordByCostTypeCode(CStr(grp(0)("CostTypeCode")))
                varietyCode = costType.AccountingCode
                varietyDesc = costType.AccountingDescription
                For Each row In grp
                    row("VarietyCode") = varietyCode
                    row("VarietyDescription") = varietyDesc
                Next
            End If
        Next

        ' These renames must happen after the loops above, which still refer to the old column
        ' names.
        costDt.Columns("SupplierCode").ColumnName = "Code"
        costDt.Columns.Remove("GSTApplicable")
        costDt.Columns("costLineGSTApplicable").ColumnName = "GSTApplicable"
        costDt.Columns("VarietyCode").ColumnName = "Variety"
        costDt.Columns("Total").ColumnName = "Amount"

        bctiDt.Columns("PaymentInvoiceId").ColumnName = "Id"
        bctiDt.Columns("SupplierCode").ColumnName = "Code"
        bctiDt.Columns("VarietyCode").ColumnName = "Variety"
        bctiDt.Columns("TotalGross").ColumnName = "Amount"

        ' Cost rows carry IsSale False, and BCTI rows carry IsSale True by default. The grouping
        ' in FetchFenmeBexExportData keeps them apart on that flag.
        bctiDt.Merge(costDt)
        Return bctiDt
    End Function

    Private Sub CreateCsv(dt As DataTable, filename As String)

        ' The backslash is appended to the field itself, so it also affects any later use of the
        ' folder by this instance.
        If Right(_exportFolder, 1) <> "\" Then _exportFolder &= "\"

        filename = Path.Combine(_exportFolder, filename)


        Torvovia.Core.Data.DataTableToCSV(dt, filename)

    End Sub
End Class
