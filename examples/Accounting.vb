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
        End With
    End Sub

    ''' <summary>
    ''' bc-export url client-id secret company: one sales invoice (as myob-advance-export makes it) exported through
    ''' BusinessCentralExport to the stand-in; the invoice is then marked exported and its despatch sent to accounts.
    ''' </summary>
    Public Function BusinessCentralExportCommand(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: bc-export url client-id secret company")
            Return 2
        End If
        UseBusinessCentral(sysArgs, args(0), args(1), args(2), args(3))

        Dim invoiceId As Integer = MakeSalesInvoice(sysArgs, DateTime.Now.ToString("HHmmss"))
        Dim rows As DataTable = SalesInvoiceLinesToExport(sysArgs, invoiceId)
        Console.WriteLine("exporting invoice {0}: {1} line(s)", rows.Rows(0)("InvoiceNumber"), rows.Rows.Count)

        Dim result As IMethodResult = New BusinessCentralExport(sysArgs).Export(rows)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Console.Error.WriteLine("export failed: " & result.ErrorMessage)
            Return 1
        End If
        Dim inv As New SalesInvoice(sysArgs)
        Check(inv.OpenRecord(invoiceId))
        Console.WriteLine("exported to {0}: sales invoice {1} Exported={2} at {3}, despatch SentToAccounts={4}", args(0), invoiceId,
                          inv.Exported, inv.ExportedDateTime, inv.Despatch.SentToAccounts)
        Return 0
    End Function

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

#End Region

    Private Sub Check(ByVal result As IMethodResult)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage & " " & result.ToValidationString())
        End If
    End Sub

End Module
