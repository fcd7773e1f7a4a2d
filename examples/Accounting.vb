Imports DorleZa.DataExport
Imports DorleZa.RegistryWrappers

''' <summary>
''' The accounting jobs of 010 and 011 that talk to an outside ledger, each run against its stand-in in stubs/: the
''' command writes the connection settings that the job reads (AppRegistry), makes the data that the job exports,
''' picks the rows as the accounting export screen lists them and hands them to the job.
''' </summary>
Public Module Accounting

#Region " MYOB Advanced "

    ''' <summary>
    ''' myob-advance-export url user password company [branch]: one sales invoice (two lines, one with GST, one without)
    ''' exported through MyobAdvanceExport to the MYOB Advanced stand-in (stubs/MyobAdvanced) at url.
    ''' </summary>
    Public Function MyobAdvanceExportCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: myob-advance-export url user password company [branch]")
            Return 2
        End If
        With Registry.AppReg(sysArgs)
            .AccountingAPIUrl = args(0)
            .AccountingAPIUserName = args(1)
            .AccountingAPIPassword = args(2)
            .AccountingAPICompany = args(3)
            .MYOBBranch = If(args.Length > 4, args(4), "MAIN")
        End With

        Dim invoiceId As Integer = MakeSalesInvoice(sysArgs, DateTime.Now.ToString("HHmmss"))
        Dim rows As DataTable = SalesInvoiceLinesToExport(sysArgs, invoiceId)
        Console.WriteLine("exporting invoice {0}: {1} line(s)", rows.Rows(0)("InvoiceNumber"), rows.Rows.Count)

        Dim result As IMethodResult = New MyobAdvanceExport(sysArgs).Export(rows)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine("export failed: " & result.ErrorMessage)
            Return 1
        End If
        Console.WriteLine("exported to " & args(0))
        Return 0
    End Function

#Region " Business Central "

    ''' <summary>
    ''' The Business Central settings that the exports and imports read, for the stand-in (stubs/BusinessCentral) at
    ''' url: its token endpoint url/token and its API url/api/v2.0/.
    ''' </summary>
    Public Sub UseBusinessCentral(ByVal sysArgs As ISystemArguments, ByVal url As String, ByVal clientId As String, ByVal secret As String, ByVal company As String)
        With Registry.AppReg(sysArgs)
            .MicrosoftURL = url & "/token"
            .BusinessCentralTransactionAPIURL = url & "/api/v2.0/"
            .BusinessCentralAPIURL = url & "/api/v2.0/"
            .ClientID = clientId
            .ClientSQL = secret
            .ProductionCompanyName = company
            .BcSalesInvoiceGlCode = "41000"
            .BcSalesInvoiceGlDescription = "Fruit sales"
            .BcSalesCreditGlCode = "41100"
            .BcSalesCreditGlDescription = "Fruit credits"
            .BCGrowerPaymentGlCode = "50000"
            .BCGrowerPaymentGlDescription = "Grower payments"
        End With
    End Sub

    ''' <summary>
    ''' bc-export url client-id secret company: one sales invoice (as myob-advance-export makes it), a credit note on its
    ''' order (MakeSalesCredit), a grower's payment invoice (MakeGrowerInvoice) and a purchase order (MakePurchaseOrder) exported through BusinessCentralExport to
    ''' the stand-in; each is then marked exported, the sales invoice's despatch sent to accounts.
    ''' </summary>
    Public Function BusinessCentralExportCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-export url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))

        Dim stamp As String = DateTime.Now.ToString("HHmmss")
        Dim invoiceId As Integer = MakeSalesInvoice(sysArgs, stamp)
        Dim rows As DataTable = SalesInvoiceLinesToExport(sysArgs, invoiceId)
        Console.WriteLine("exporting invoice {0}: {1} line(s)", rows.Rows(0)("InvoiceNumber"), rows.Rows.Count)
        ' The export's rows of the credit note (type 2), the purchase order (type 4) and the grower's payment invoice (type 5): their ids.
        Dim creditId As Integer = MakeSalesCredit(sysArgs, invoiceId, stamp)
        Dim growerInvoiceId As Integer = MakeGrowerInvoice(sysArgs, stamp)
        Dim purchaseOrderId As Integer = MakePurchaseOrder(sysArgs, "O" & stamp)
        For Each typeAndId In {({2, creditId}), ({4, purchaseOrderId}), ({5, growerInvoiceId})}
            Dim row As DataRow = rows.NewRow()
            row("TypeId") = typeAndId(0)
            row("Id") = typeAndId(1)
            rows.Rows.Add(row)
        Next
        Console.WriteLine("and credit note C{0} ({1}), grower payment invoice P{0} ({2}), purchase order POO{0} ({3})", stamp, creditId, growerInvoiceId, purchaseOrderId)

        Dim result As IMethodResult = New BusinessCentralExport(sysArgs).Export(rows)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine("export failed: " & result.ErrorMessage)
            Return 1
        End If
        Dim inv As New SalesInvoice(sysArgs)
        Check(inv.OpenRecord(invoiceId))
        Console.WriteLine("exported to {0}: sales invoice {1} Exported={2} at {3}, despatch SentToAccounts={4}", args(0), invoiceId,
                          inv.Exported, inv.ExportedDateTime, inv.Despatch.SentToAccounts)
        Dim credit As New CreditNote(sysArgs)
        Check(credit.OpenRecord(creditId))
        Dim growerInvoice As New PaymentInvoice(sysArgs)
        Check(growerInvoice.OpenRecord(growerInvoiceId))
        Console.WriteLine("credit note {0} Exported={1}, grower payment invoice {2} Exported={3}", creditId, credit.Exported, growerInvoiceId, growerInvoice.Exported)
        Dim purchaseOrder As New PurchaseOrder(sysArgs)
        Check(purchaseOrder.OpenRecord(purchaseOrderId))
        Console.WriteLine("purchase order {0} Exported={1}", purchaseOrderId, purchaseOrder.Exported)
        Return 0
    End Function

    ''' <summary>
    ''' bc-packaging-consumption url client-id secret company: a packaging material at a facility and a manual adjustment
    ''' of it (a transaction header of type ManualAdjustment with its packaging material transaction, -5 in stock);
    ''' BusinessCentralExport.ExportPackagingConsumption posts it to the stand-in as an item journal and marks it exported.
    ''' </summary>
    Public Function BusinessCentralPackagingConsumptionCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-packaging-consumption url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))

        Dim transactionId As Integer = MakePackagingAdjustment(sysArgs, DateTime.Now.ToString("HHmmss"))
        Dim result As IMethodResult = New BusinessCentralExport(sysArgs).ExportPackagingConsumption(Today.AddDays(-1))
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine("export failed: " & result.ErrorMessage)
            Return 1
        End If
        Dim transaction As New TransPackagingMaterialInventory(sysArgs)
        Check(transaction.OpenRecord(transactionId))
        Console.WriteLine("exported to {0}: packaging transaction {1} Exported={2}, last export {3}", args(0), transactionId, transaction.Exported,
                          Registry.AppReg(sysArgs).PackagingMaterialLastExportDate)
        Return 0
    End Function

    ''' <summary>
    ''' A facility, a packaging material with its inventory there (95 left) and a manual adjustment of -5 of it: the header
    ''' and the packaging material transaction rows that vw_BcPackagingConsumptionLine reads; returns the transaction's id.
    ''' </summary>
    Public Function MakePackagingAdjustment(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Integer
        Dim facility = PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "PS" & stamp, "FacilityDescription", "Packaging store")
        Dim material = PackingLine.Insert(sysArgs, "PackagingMaterial", "PackagingMaterialCode", "CTN" & stamp, "PackagingMaterialDescription", "Export carton", "CostPerItem", 1.2D)
        Dim header = PackingLine.Insert(sysArgs, "TransHeader", "AppUserId", 1, "ComputerName", Environment.MachineName,
            "TransTypeId", CInt(TransType.TransTypeIndex.ManualAdjustment), "TransactionDate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        Dim inventory = PackingLine.Insert(sysArgs, "PackagingMaterialInventory", "FacilityId", facility, "PackagingMaterialId", material, "AvailableStock", 95D)
        Return PackingLine.Insert(sysArgs, "TransPackagingMaterialInventory", "TransHeaderId", header, "PackagingMaterialInventoryId", inventory,
            "FacilityId", facility, "PackagingMaterialId", material, "AvailableStock", -5D, "CurrentAvailableStock", 95D)
    End Function

    ''' <summary>
    ''' bc-product-inventory url client-id secret company: one row of the table ExportProductInventory reads (a product group's
    ''' stock value with its debit and credit GL codes, sub-variety and branch); posted to the stand-in as a recurring G/L
    ''' journal, the last inventory export time is set.
    ''' </summary>
    Public Function BusinessCentralProductInventoryCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-product-inventory url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))

        Dim rows As New DataTable
        For Each column In {"GLCode", "CreditGLCode", "ProductGroupDescription", "SubVarietyCode", "AccountingBranchCode"}
            rows.Columns.Add(column, GetType(String))
        Next
        rows.Columns.Add("amount", GetType(Decimal))
        rows.Rows.Add("13100", "13150", "Apples", "ROYGAL", "HB", 1250.5D)
        Dim result As IMethodResult = New BusinessCentralExport(sysArgs).ExportProductInventory(rows)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine("export failed: " & result.ErrorMessage)
            Return 1
        End If
        Console.WriteLine("exported to {0}: {1} line(s), last inventory export {2}", args(0), rows.Rows.Count, Registry.AppReg(sysArgs).LatestBCInventoryExport)
        Return 0
    End Function

    ''' <summary>
    ''' bc-import url client-id secret company: puts two payment terms (14 days; 20th of next month) and a customer
    ''' of posting group DOMESTIC on the Business Central stand-in, as its users would, then runs BCImport for
    ''' payment terms and customers (a customer data mapping for DOMESTIC made first) and shows the rows it wrote.
    ''' </summary>
    Public Function BusinessCentralImportCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-import url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))
        Dim stamp As String = DateTime.Now.ToString("HHmmss")
        PostToBusinessCentral(args(0), args(1), args(2), args(3), "paymentTerms",
            New With {.code = "14D" & stamp, .description = "14 days", .dueDateCalculation = "14D"},
            New With {.code = "20M" & stamp, .description = "20th of next month", .dueDateCalculation = "CM+20D"})
        PostToBusinessCentral(args(0), args(1), args(2), args(3), "customers",
            New With {.no = "C" & stamp, .name = "Harbour Fruit", .address = "12 Wharf Rd", .city = "Napier", .postCode = "4110",
                      .countryRegionCode = "NZ", .email = "orders@harbour.test", .phoneNo = "06 835 0000", .customerPostingGroup = "DOMESTIC",
                      .paymentTermsCode = "14D" & stamp, .blocked = ""})
        MakeCustomerDataMapping(sysArgs, "DOMESTIC")

        Dim import As New DorleZa.DataImport.BCImport(sysArgs) With {.TablesToImport = New List(Of String) From {"PaymentTerms", "Customer"}}
        Dim failed As Boolean = False
        AddHandler import.ImportError, Sub(m)
                                           Console.Error.WriteLine("import error: " & m)
                                           failed = True
                                       End Sub
        AddHandler import.ProgressChanged, Sub(p, m)
                                               If Not String.IsNullOrEmpty(m) Then Console.Error.WriteLine("import: " & m)
                                           End Sub
        import.ImportMasterData()

        For Each code In {"14D" & stamp, "20M" & stamp}
            Dim terms As New PaymentTerms(sysArgs)
            If terms.OpenRecordByPaymentTermsCode(code).Result <> IMethodResult.MethodResultStatus.Success Then failed = True : Continue For
            Console.WriteLine("payment terms {0}: {1}, {2} days, from end of month {3}", code, terms.PaymentTermsText, terms.NumberOfDays, terms.FromEndOfMonth)
        Next
        Dim cust As New Customer(sysArgs)
        If cust.OpenRecordByCustomerCode("C" & stamp).Result <> IMethodResult.MethodResultStatus.Success Then
            Console.Error.WriteLine("customer C{0} was not imported", stamp)
            Return 1
        End If
        Dim custTerms As New PaymentTerms(sysArgs)
        custTerms.OpenRecord(cust.PaymentTermsId)
        Console.WriteLine("customer {0}: {1}, entity {2}, e-mail {3}, payment terms {4}", cust.CustomerCode, cust.CustomerDescription,
                          cust.Entity.EntityCode, cust.Email, custTerms.PaymentTermsCode)
        Return If(failed, 1, 0)
    End Function

    ''' <summary>
    ''' bc-packaging-receipts url client-id secret company: puts a packaging vendor (posting group PACKAGING), a
    ''' consumable item and a goods receipt of two lines (two lots into facility WH{stamp}) on the Business Central
    ''' stand-in, then runs PackagingReceiptImport and shows the supplier, material, receipt and inventory it wrote.
    ''' </summary>
    Public Function PackagingReceiptImportCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-packaging-receipts url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))
        Dim stamp As String = DateTime.Now.ToString("HHmmss")
        MakePackagingReceiptsToImport(sysArgs, args(0), args(1), args(2), args(3), stamp)

        Dim result As IMethodResult = New DorleZa.DataImport.BusinessCentral.PackagingReceiptImport(sysArgs, Nothing).Import().Result
        If Not result.IsSuccessful Then
            Console.Error.WriteLine("import failed: " & result.ErrorMessage)
            Return 1
        End If
        Dim receipt As New PackagingMaterialReceipt(sysArgs)
        Dim receiptArgs As New PackagingMaterialReceipt.FilterArguments
        receiptArgs.PoNumber = "GRN" & stamp
        Check(receipt.OpenRecordByFilterArguments(receiptArgs))
        Dim supplier As New PackagingMaterialSupplier(sysArgs)
        Check(supplier.OpenRecord(receipt.PackagingMaterialSupplierId))
        Console.WriteLine("receipt {0} ({1}) from {2} {3} into facility {4}", receipt.PoNumber, receipt.ReceiptNumber, supplier.PackagingMaterialSupplierCode,
                          supplier.PackagingMaterialSupplierDescription, receipt.FacilityId)
        Dim lineArgs As New PackagingMaterialReceiptMaterial.FilterArguments
        lineArgs.PackagingMaterialReceiptId = CInt(receipt.ID)
        For Each line As DataRow In DirectCast(New PackagingMaterialReceiptMaterial(sysArgs).FetchListWithProperties(lineArgs, {"PackagingMaterialId", "BatchNumber", "Quantity"}), DataTable).Rows
            Console.WriteLine("  material {0}, lot {1}: {2}", line("PackagingMaterialId"), line("BatchNumber"), line("Quantity"))
        Next
        Console.WriteLine("last receipt entry processed: {0}", Registry.AppReg(sysArgs).BcLastProcessedPackagingReceiptEntryNo)
        Return 0
    End Function

    ''' <summary>
    ''' The facility and vendor data mapping that a packaging receipt names, and the receipt's records on the stand-in;
    ''' packaging is tracked by batch (the receipt's lots).
    ''' </summary>
    Public Sub MakePackagingReceiptsToImport(ByVal sysArgs As ISystemArguments, ByVal url As String, ByVal clientId As String, ByVal secret As String, ByVal company As String, ByVal stamp As String)
        Registry.AppReg(sysArgs).TrackPackagingByBatchAndLocation = True
        Check(New Facility(sysArgs) With {.FacilityCode = "WH" & stamp, .FacilityDescription = "Packaging store"}.SaveRecord())
        Dim existing = New DataMapping(sysArgs).ListAsDataMappingsByDataMappingRecordTypeId(3, Date.Now)
        If Not existing.Any(Function(x) x.PostingGroup = "PACKAGING") Then
            Check(New DataMapping(sysArgs) With {.DataMappingRecordTypeId = 3, .PostingGroup = "PACKAGING"}.SaveRecord())
        End If
        PostToBusinessCentral(url, clientId, secret, company, "vendors",
            New With {.no = "V" & stamp, .name = "Carton Makers", .vendorPostingGroup = "PACKAGING"})
        PostToBusinessCentral(url, clientId, secret, company, "items",
            New With {.no = "CTN" & stamp, .description = "Export carton 18kg", .baseUnitOfMeasure = "EA", .itemCategoryCode = "CONSUM"})
        Dim entry As Integer = CInt(stamp)
        PostToBusinessCentral(url, clientId, secret, company, "itemReceiptLines",
            New With {.documentNumber = "GRN" & stamp, .entryNo = entry, .number = "CTN" & stamp, .description = "Carton", .locationCode = "WH" & stamp,
                      .binCode = "A1", .unitOfMeasureCode = "EA", .unitCost = 1.2D, .quantity = 500D, .qtyPerUnitOfMeasure = 1D, .vendorNo = "V" & stamp,
                      .lotNo = "L1", .receiptDate = Today.ToString("yyyy-MM-dd"), .itemCategoryCode = "CONSUM"},
            New With {.documentNumber = "GRN" & stamp, .entryNo = entry + 1, .number = "CTN" & stamp, .description = "Carton", .locationCode = "WH" & stamp,
                      .binCode = "A1", .unitOfMeasureCode = "EA", .unitCost = 1.2D, .quantity = 250D, .qtyPerUnitOfMeasure = 1D, .vendorNo = "V" & stamp,
                      .lotNo = "L2", .receiptDate = Today.ToString("yyyy-MM-dd"), .itemCategoryCode = "CONSUM"})
    End Sub

    ''' <summary>A customer data mapping for a Business Central posting group, with entity type Customer and address type Invoice (made where missing).</summary>
    Public Sub MakeCustomerDataMapping(ByVal sysArgs As ISystemArguments, ByVal postingGroup As String)
        Dim existing = New DataMapping(sysArgs).ListAsDataMappingsByDataMappingRecordTypeId(2, Date.Now)
        If existing.Any(Function(x) x.PostingGroup = postingGroup) Then Return
        Dim entityTypeId = WebApi.CodeId(sysArgs, "EntityType", "EntityTypeDescription", "Customer")
        Dim addressTypeId = WebApi.CodeId(sysArgs, "EntityAddressType", "EntityAddressTypeDescription", "Invoice")
        Check(New DataMapping(sysArgs) With {.DataMappingRecordTypeId = 2, .PostingGroup = postingGroup, .EntityTypeId = entityTypeId,
            .EntityAddressTypeId = addressTypeId, .InvoiceAddressTypeId = addressTypeId}.SaveRecord())
    End Sub

    ''' <summary>Posts records to a company's set on the Business Central stand-in, signed in with the client's credentials.</summary>
    Public Sub PostToBusinessCentral(ByVal url As String, ByVal clientId As String, ByVal secret As String, ByVal company As String, ByVal entitySet As String, ByVal ParamArray records() As Object)
        Using client As New Net.Http.HttpClient()
            Dim form As New Net.Http.FormUrlEncodedContent(New Dictionary(Of String, String) From {
                {"client_id", clientId}, {"client_secret", secret}, {"grant_type", "client_credentials"}})
            Dim tokenReply = client.PostAsync(url & "/token", form).Result
            tokenReply.EnsureSuccessStatusCode()
            Dim token = CStr(Newtonsoft.Json.Linq.JObject.Parse(tokenReply.Content.ReadAsStringAsync().Result)("access_token"))
            client.DefaultRequestHeaders.Add("Authorization", "Bearer " & token)
            For Each record In records
                Dim body As New Net.Http.StringContent(Newtonsoft.Json.JsonConvert.SerializeObject(record), Text.Encoding.UTF8, "application/json")
                client.PostAsync($"{url}/api/v2.0/companies(name ='{company}')/{entitySet}", body).Result.EnsureSuccessStatusCode()
            Next
        End Using
    End Sub

#End Region

    ''' <summary>The sales invoice lines of one invoice as the accounting export screen lists them (TypeId 1).</summary>
    Public Function SalesInvoiceLinesToExport(ByVal sysArgs As ISystemArguments, ByVal invoiceId As Integer) As DataTable
        Dim args As New vw_InvoiceLinesExport.FilterArguments
        args.Id("=") = invoiceId
        args.TypeId("=") = 1
        Return New vw_InvoiceLinesExport(sysArgs, Nothing).ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' A customer's order S{stamp} of two products (10 trays at 12.50 with GST, 4 bins at 30 without), despatched as
    ''' S{stamp}/1 and invoiced; a GST rate of 15% that holds today
    ''' unless one does. Codes end in the stamp, so that each run makes its
    ''' own. Returns the sales invoice's id.
    ''' </summary>
    Public Function MakeSalesInvoice(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Integer
        Dim branch As New AccountingBranch(sysArgs) With {.AccountingBranchCode = "4" & stamp, .AccountingBranchDescription = "Fruit sales", .AccountingCodeTypeId = AccountingBranch.AccountingCodeTypeIndex.ProductAccount}
        Check(branch.SaveRecord())
        Dim subBranch As New AccountingBranch(sysArgs) With {.AccountingBranchCode = "1" & stamp, .AccountingBranchDescription = "Apples", .AccountingCodeTypeId = AccountingBranch.AccountingCodeTypeIndex.ProductSubAccount}
        Check(subBranch.SaveRecord())
        If GSTRate.GetGSTRate(Now, sysArgs) = 0 Then
            Check(New GSTRate(sysArgs) With {.StartDate = Today.AddYears(-1), .EndDate = Today.AddYears(1), .Rate = 15}.SaveRecord())
        End If

        Dim carrier As New TransportCompany(sysArgs) With {.TransportCompanyCode = "T" & stamp, .TransportCompanyDescription = "Road Freight"}
        Check(carrier.SaveRecord())
        Dim cust As New Customer(sysArgs) With {.CustomerCode = "FC" & stamp, .CustomerDescription = "Fresh Co", .BranchCode = "MAIN"}
        Check(cust.SaveRecord())
        Dim ord As New Order(sysArgs) With {.CustomerId = CInt(cust.ID), .OrderNumber = "S" & stamp, .PoNumber = "PO-" & stamp, .OrderDate = Today}
        Check(ord.SaveRecord())
        Dim desp As New Despatch(sysArgs) With {.OrderId = CInt(ord.ID), .DespatchRef = "S" & stamp & "/1", .DespatchDate = Today,
            .LocalTransportCompanyId = CInt(carrier.ID)}
        Check(desp.SaveRecord())
        Dim inv As New SalesInvoice(sysArgs) With {.DespatchId = CInt(desp.ID), .SalesInvoiceDate = Today}
        Check(inv.SaveRecord())

        Dim lines = {New With {.Code = "TRAY" & stamp, .Desc = "Apples tray", .Qty = 10D, .Price = 12.5D, .Gst = True, .Unit = 3},
                     New With {.Code = "BIN" & stamp, .Desc = "Apples bin", .Qty = 4D, .Price = 30D, .Gst = False, .Unit = 1}}
        Dim group As New ProductGroup(sysArgs) With {.ProductGroupCode = "G" & stamp, .DescriptionField = "Apples"}
        Check(group.SaveRecord())
        Dim lineNo As Integer = 0
        For Each l In lines
            lineNo += 1
            Dim prod As New Product(sysArgs) With {.ProductCode = l.Code, .ProductDescription = l.Desc, .GstApplicable = l.Gst,
                .ProductGroupId = CInt(group.ID), .OrderUnitTypeId = l.Unit, .FruitPerPack = 1, .Weight = 18D, .AccountingBranchId = CInt(branch.ID), .AccountingSubBranchId = CInt(subBranch.ID)}
            Check(prod.SaveRecord())
            Dim ol As New OrderLine(sysArgs) With {.OrderId = CInt(ord.ID), .ProductId = CInt(prod.ID), .LineNumber = CStr(lineNo),
                .Quantity = l.Qty, .PricePerUnit = l.Price, .GstApplicable = l.Gst, .OrderUnitTypeId = l.Unit}
            Check(ol.SaveRecord())
            Check(New SalesInvoiceLine(sysArgs) With {.SalesInvoiceId = CInt(inv.ID), .ProductId = CInt(prod.ID), .OrderLineId = CInt(ol.ID),
                .Quantity = l.Qty, .UnitPrice = l.Price}.SaveRecord())
        Next
        Return CInt(inv.ID)
    End Function

    ''' <summary>
    ''' A credit note C{stamp} of today (a price negotiation, exchange rate 1) on the order of sales invoice invoiceId
    ''' (MakeSalesInvoice): 2 of the order's first line (the trays) credited at 12.50. Returns the credit note's id.
    ''' </summary>
    Public Function MakeSalesCredit(ByVal sysArgs As ISystemArguments, ByVal invoiceId As Integer, ByVal stamp As String) As Integer
        Dim inv As New SalesInvoice(sysArgs)
        Check(inv.OpenRecord(invoiceId))
        Dim orderId = inv.Despatch.OrderId
        Dim lineId = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand($"SELECT MIN(OrderLineID) FROM OrderLine WHERE OrderID = {orderId}")))
        Dim creditId = PackingLine.Insert(sysArgs, "CreditNote", "CreditRef", "C" & stamp, "CreditDate", Today.ToString("yyyyMMdd"), "OrderId", orderId,
            "CreditTypeID", CInt(CreditType.CreditTypeIndex.PriceNegotiation), "CreditExchangeRate", 1D)
        PackingLine.Insert(sysArgs, "CreditNoteLine", "CreditNoteId", creditId, "OrderLineId", lineId, "Quantity", 2, "Rate", 12.5D)
        Return creditId
    End Function

    ''' <summary>
    ''' Grower GR{stamp}'s payment invoice P{stamp} of today (orchard O{stamp}, no GL code of its own): 100 units of
    ''' product GP{stamp} (grade Export, size Count 36) at 2.50. Returns the payment invoice's id.
    ''' </summary>
    Public Function MakeGrowerInvoice(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Integer
        Dim grade = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "GE" & stamp, "GradeDescription", "Export")
        Dim size = PackingLine.Insert(sysArgs, "ProductSize", "ProductSizeCode", "36", "ProductSizeDescription", "Count 36")
        Dim product = PackingLine.Insert(sysArgs, "Product", "ProductCode", "GP" & stamp, "ProductDescription", "Apples export 36", "GradeId", grade, "ProductSizeId", size)
        Dim grower = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "GR" & stamp, "SupplierDescription", "Hillside Growers")
        Dim orchard = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", grower, "SupplierModuleCode", "O" & stamp)
        Dim invoice = PackingLine.Insert(sysArgs, "PaymentInvoice", "SupplierId", grower, "SupplierModuleId", orchard, "InvoiceNumber", "P" & stamp,
            "InvoiceDate", Today.ToString("yyyyMMdd"))
        PackingLine.Insert(sysArgs, "PaymentInvoiceLine", "PaymentInvoiceId", invoice, "ProductId", product, "Quantity", 100D, "Rate", 2.5D, "Total", 250D)
        Return invoice
    End Function

    ''' <summary>
    ''' Grower GR{stamp}'s (no GL code of its own) purchase order PO{stamp} of today (exchange rate 1) on a receipt from the grower into facility
    ''' PF{stamp}: 50 of product PP{stamp} (grade Export, size Count 36, unit of measure Kgs, 1) at 3.20, and a sundry cost of
    ''' 2 FRT{stamp} (freight, account 61000, per Bin) at 15. Returns the purchase order's id.
    ''' </summary>
    Public Function MakePurchaseOrder(ByVal sysArgs As ISystemArguments, ByVal stamp As String) As Integer
        Dim grade = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "GE" & stamp, "GradeDescription", "Export")
        Dim size = PackingLine.Insert(sysArgs, "ProductSize", "ProductSizeCode", "36", "ProductSizeDescription", "Count 36")
        Dim product = PackingLine.Insert(sysArgs, "Product", "ProductCode", "PP" & stamp, "ProductDescription", "Apples export 36", "GradeId", grade, "ProductSizeId", size)
        Dim grower = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "GR" & stamp, "SupplierDescription", "Hillside Growers")
        Dim facility = PackingLine.Insert(sysArgs, "Facility", "FacilityCode", "PF" & stamp, "FacilityDescription", "Packhouse")
        Dim receipt = PackingLine.Insert(sysArgs, "InwardsReceipt", "SupplierId", grower, "DestinationFacilityId", facility, "InwardsReceiptNumber", "R" & stamp,
            "InwardsReceiptTypeId", CInt(InwardsReceiptType.InwardsReceiptTypeIndex.FromSupplier))
        Dim order = PackingLine.Insert(sysArgs, "PurchaseOrder", "InwardsReceiptId", receipt, "PurchaseOrderNumber", "PO" & stamp, "InvoiceNumber", "PI" & stamp,
            "InvoiceDate", Today.ToString("yyyyMMdd"), "ExchangeRate", 1D)
        PackingLine.Insert(sysArgs, "PurchaseOrderLine", "PurchaseOrderId", order, "ProductId", product, "Quantity", 50D, "Price", 3.2D, "UnitOfMeasureId", 1)
        Dim freight = PackingLine.Insert(sysArgs, "SundryCostType", "SundryCostTypeCode", "FRT" & stamp, "SundryCostTypeDescription", "Freight",
            "AccountingCode", "61000", "UnitOfMeasure", "Bin")
        PackingLine.Insert(sysArgs, "PurchaseOrderSundryCost", "PurchaseOrderId", order, "SundryCostTypeId", freight, "Quantity", 2D, "PricePerUnit", 15D)
        Return order
    End Function

#End Region

#Region " ALRATRA "

    ''' <summary>
    ''' alratra-upload url user password archive-folder: the settings and records of UseAlratra and AlratraPacks;
    ''' AlratraDataExport's UploadData for this week then writes the trays file (a line of the three packs) to the archive
    ''' folder and uploads it to the ALRATRA upload stand-in (stubs/AlratraUpload) at url.
    ''' </summary>
    Public Function AlratraUploadCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: alratra-upload url user password archive-folder")
            Return 2
        End If
        Dim stamp As String = DateTime.Now.ToString("HHmmss")
        UseAlratra(sysArgs, args(0), args(1), args(2), args(3), stamp)
        AlratraPacks(sysArgs, stamp)

        Dim export As New AlratraDataExport(sysArgs)
        AddHandler export.ReportProgress, Sub(p, m) Console.Write(m)
        Dim result As IMethodResult = export.UploadData(Today.AddDays(-7), Today.AddDays(1))
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Console.Error.WriteLine("upload failed: " & result.ErrorMessage)
            Return 1
        End If
        Console.WriteLine("uploaded to " & args(0))
        Return 0
    End Function

    ''' <summary>
    ''' A packer, its packhouse and this season (one made, ALRATRA season "A{yy}", unless one holds today, which gets "A{yy}"
    ''' if it has none), set as the export's packer and season, and
    ''' the ALRATRA settings that the export reads.
    ''' </summary>
    Public Sub UseAlratra(ByVal sysArgs As ISystemArguments, ByVal url As String, ByVal user As String, ByVal password As String, ByVal archiveFolder As String, ByVal stamp As String)
        Dim packer As New Packer(sysArgs) With {.PackerCode = "PK" & stamp, .PackerDescription = "Packhouse", .PackerPackingCode = ApplicationLogicExamples.FreePackingCode(sysArgs),
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        Check(packer.SaveRecord())
        Check(New Facility(sysArgs) With {.FacilityCode = "PH" & stamp, .FacilityDescription = "Packhouse", .PackerId = CInt(packer.ID)}.SaveRecord())
        Dim season As New Season(sysArgs)
        Dim current As New Season.FilterArguments
        current.StartDate("<=") = Today
        current.EndDate(">=") = Today
        If season.OpenRecordByFilterArguments(current).Result <> IMethodResult.MethodResultStatus.Success Then
            season = New Season(sysArgs) With {.SeasonCode = "S" & stamp, .AlratraSeason = "A" & Today.ToString("yy"), .StartDate = Today.AddDays(-30), .EndDate = Today.AddDays(30)}
            Check(season.SaveRecord())
        ElseIf season.AlratraSeason = "" Then
            ' The export refuses packs of a season without one (the GardeLin imports' season 2026 has none).
            season.AlratraSeason = "A" & Today.ToString("yy")
            Check(season.SaveRecord())
        End If
        IO.Directory.CreateDirectory(archiveFolder)
        With Registry.AppReg(sysArgs)
            .AlratraWebserviceUrl = url
            .AlratraUserName = user
            .AlratraPassword = password
            .AlratraArchiveFolder = archiveFolder
            .AlratraExportPackerId = CInt(packer.ID)
            .AlratraSeasonId = CInt(season.ID)
        End With
    End Sub

    ''' <summary>
    ''' Three packs packed today in UseAlratra's packhouse PH{stamp}: product K{stamp} (kiwifruit V{stamp}, size 33, grade
    ''' G{stamp} of ALRATRA code C1) from grower GR{stamp}'s planting of growing method M{stamp}.
    ''' </summary>
    Public Sub AlratraPacks(ByVal sysArgs As ISystemArguments, ByVal stamp As String)
        Dim produce = PackingLine.Insert(sysArgs, "Produce", "ProduceCode", "P" & stamp, "ProduceDescription", "Kiwifruit")
        Dim variety = PackingLine.Insert(sysArgs, "Variety", "ProduceId", produce, "VarietyCode", "V" & stamp, "VarietyDescription", "Hayward")
        Dim grade = PackingLine.Insert(sysArgs, "Grade", "GradeCode", "G" & stamp, "GradeDescription", "Class 1", "ALRATRACode", "C1")
        Dim size = PackingLine.Insert(sysArgs, "ProductSize", "ProduceId", produce, "ProductSizeCode", "33", "ProductSizeDescription", "Count 33")
        Dim product = PackingLine.Insert(sysArgs, "Product", "ProduceId", produce, "VarietyId", variety, "GradeId", grade, "ProductSizeId", size,
            "ProductCode", "K" & stamp, "ProductDescription", "Hayward count 33", "InwardsProduct", 0)
        Dim method = PackingLine.Insert(sysArgs, "GrowingMethod", "Code", "M" & stamp, "Description", "Conventional")
        Dim grower = PackingLine.Insert(sysArgs, "Supplier", "SupplierCode", "GR" & stamp, "SupplierDescription", "Kiwi Grower")
        Dim orchard = PackingLine.Insert(sysArgs, "SupplierModule", "SupplierId", grower, "SupplierModuleCode", "O" & stamp)
        Dim planting = PackingLine.Insert(sysArgs, "Planting", "SupplierModuleId", orchard, "ProduceId", produce, "VarietyId", variety,
            "PlantingCode", "PL" & stamp, "GrowingMethodId", method)
        Dim facility = CInt(sysArgs.Db.ExecuteScalar(sysArgs.Db.GetSqlStringCommand($"SELECT FacilityId FROM Facility WHERE FacilityCode = 'PH{stamp}'")))
        For i As Integer = 1 To 3
            PackingLine.Insert(sysArgs, "Pack", "PackedOnDate", Today.ToString("yyyyMMdd"), "ProductID", product, "PlantingID", planting, "FacilityId", facility, "Weight", 10D)
        Next
    End Sub

#End Region

    Private Sub Check(ByVal result As IMethodResult)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage & " " & result.ToValidationString())
        End If
    End Sub

End Module
