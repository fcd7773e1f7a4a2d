' Runs one named example command against the catalog and turns its outcome into a process exit
' code. Main looks up the first argument in Commands, then does the setup each command relies on,
' in order: it opens the application on the "Primary" connection of the executable's configuration
' file, logs in, runs InstallAndRegister, and registers notification handlers. Only after all of
' that succeeds does it call the command with the remaining arguments. Exit code 2 means usage, 1
' means a setup failure or an exception, and any other value is the command's own result.
Imports DorleZa.ApplicationLogic.NotificationHandlers

''' <summary>
''' One short example per job of the DorleZa parts that neither the program nor the data service calls: each
''' command does the caller's part and no more, on the catalog of App.config's "Primary" connection, with the
''' DorleZa tables installed as the program's start installs them. scripts/examples runs it.
''' </summary>
Public Module Program

    ''' <summary>The commands by name; each takes the system arguments and its own arguments, and returns the exit code.</summary>
    Private ReadOnly Commands As New Dictionary(Of String, Func(Of ISystemArguments, String(), Integer))(StringComparer.OrdinalIgnoreCase) From {
        {"myob-advance-export", AddressOf Accounting.MyobAdvanceExportCommand},
        {"bc-export", AddressOf Accounting.BusinessCentralExportCommand},
        {"bc-packaging-consumption", AddressOf Accounting.BusinessCentralPackagingConsumptionCommand},
        {"bc-product-inventory", AddressOf Accounting.BusinessCentralProductInventoryCommand},
        {"print-label", AddressOf PackingLine.PrintLabel},
        {"scale-weight", AddressOf PackingLine.ScaleWeight},
        {"payment", AddressOf Payments.Payment},
        {"profit-and-loss", AddressOf ProfitAndLoss.Calculate},
        {"payment-snapshot", AddressOf PaymentsAndSummaries.PaymentSnapshot},
        {"payment-delete", AddressOf PaymentsAndSummaries.PaymentDelete},
        {"receipt-summaries", AddressOf PaymentsAndSummaries.ReceiptSummaries},
        {"pool-assign", AddressOf PaymentsAndSummaries.PoolAssign},
        {"myob-supplier", AddressOf PaymentsAndSummaries.MyobSupplier},
        {"myob-supplier-delete", AddressOf PaymentsAndSummaries.MyobSupplierDelete},
        {"despatch-documents", AddressOf Documents.DespatchDocuments},
        {"packout-report", AddressOf Documents.PackoutReport},
        {"email-documents", AddressOf OrderDocuments.EmailDocuments},
        {"order-documents", AddressOf OrderDocuments.OrderDocumentsCommand},
        {"export-documents", AddressOf OrderDocuments.ExportDocuments},
        {"product-inventory-report", AddressOf OrderDocuments.ProductInventoryReport},
        {"picker-import", AddressOf ImportExamples.PickerImport},
        {"mg-invoice-import", AddressOf SalesAndPlanImports.MGSalesInvoiceImport},
        {"supply-plan-import", AddressOf SalesAndPlanImports.SupplyPlanImport},
        {"customer-pricing-import", AddressOf SalesAndPlanImports.CustomerPricingImport},
        {"custom-file-import", AddressOf ImportExamples.CustomFileImport},
        {"receipt-import", AddressOf ImportExamples.ReceiptImport},
        {"order-import", AddressOf ImportExamples.OrderImport},
        {"dispatch-request-import", AddressOf RequestAndFileImportExamples.DispatchRequestImport},
        {"customer-file-import", AddressOf RequestAndFileImportExamples.CustomerFileImport},
        {"supplier-file-import", AddressOf RequestAndFileImportExamples.SupplierFileImport},
        {"product-file-import", AddressOf RequestAndFileImportExamples.ProductFileImport},
        {"despatch-cost-import", AddressOf RequestAndFileImportExamples.DespatchCostImport},
        {"sales-invoice", AddressOf ApplicationLogicExamples.SalesInvoice},
        {"sales-reinvoice", AddressOf ApplicationLogicExamples.SalesReinvoice},
        {"reinstate-pallet", AddressOf ApplicationLogicExamples.ReinstatePallet},
        {"payment-pool", AddressOf ApplicationLogicExamples.PaymentPool},
        {"stock-return", AddressOf ApplicationLogicExamples.StockReturn},
        {"despatch-costs", AddressOf ApplicationLogicExamples.DespatchCosts},
        {"packrun-costs", AddressOf ApplicationLogicExamples.PackrunCosts},
        {"purchase-order-costs", AddressOf ApplicationLogicExamples.PurchaseOrderCosts},
        {"fob-costs", AddressOf ApplicationLogicExamples.FobCosts},
        {"gardelin-connect", AddressOf WebApi.GardeLinConnect},
        {"gardelin-put", AddressOf WebApi.GardeLinPut},
        {"gardelin-masterdata-import", AddressOf WebApi.GardeLinMasterDataImport},
        {"gardelin-inventory-import", AddressOf WebApi.GardeLinInventoryImport},
        {"gardelin-dispatch-import", AddressOf WebApi.GardeLinDispatchImport},
        {"gardelin-soh-export", AddressOf WebApi.GardeLinSohExport},
        {"gardelin-dispatch-export", AddressOf WebApi.GardeLinDispatchExport},
        {"gardelin-packsummary-export", AddressOf WebApi.GardeLinPackSummaryExport},
        {"freshplatform-connect", AddressOf WebApi.FreshPlatformConnect},
        {"packrun-rejects", AddressOf WebApi.PackrunRejects},
        {"po-download", AddressOf SftpExamples.PurchaseOrderDownload},
        {"b2be-upload", AddressOf SftpExamples.B2beUpload},
        {"banking-export", AddressOf ExportExamples.BankingExport},
        {"payroll-export", AddressOf ExportExamples.PayrollExport},
        {"packrun-invoicing-export", AddressOf PeriodExportExamples.PackrunInvoicing},
        {"grower-return-export", AddressOf PeriodExportExamples.GrowerReturnExport},
        {"custom-file-export", AddressOf PeriodExportExamples.CustomFileExport},
        {"despatch-edi-export", AddressOf ExportExamples.DespatchEdiExport},
        {"accounting-export", AddressOf ExportExamples.AccountingExport},
        {"norrero-edi-export", AddressOf FreightExportExamples.NorreroEdiExport},
        {"dalnonex-edi-export", AddressOf FreightExportExamples.DalnonexEdiExport},
        {"zenrolor-edi-export", AddressOf FreightExportExamples.ZenrolorEdiExport},
        {"truecommerce-asn-export", AddressOf FreightExportExamples.TrueCommerceAsnExport},
        {"b2be-poa-export", AddressOf FreightExportExamples.B2bePoaExport},
        {"soh-edi-export", AddressOf FreightExportExamples.SohEdiExport},
        {"port-vgm-edi", AddressOf FreightExportExamples.PortVgmEdi},
        {"bc-import", AddressOf Accounting.BusinessCentralImportCommand},
        {"bc-packaging-receipts", AddressOf Accounting.PackagingReceiptImportCommand},
        {"alratra-upload", AddressOf Accounting.AlratraUploadCommand},
        {"freshpack-kiwi-import", AddressOf FreshPackKiwiExamples.FreshPackKiwiImport},
        {"gardelin-sync-masterdata-export", AddressOf DataSyncExamples.MasterDataExport},
        {"gardelin-sync-masterdata-fetch", AddressOf DataSyncExamples.MasterDataFetch},
        {"gardelin-sync-dispatch", AddressOf DataSyncExamples.DispatchSync},
        {"gardelin-sync-dispatch-address", AddressOf DataSyncExamples.DispatchAddress}
    }

    ''' <summary>
    ''' Returns 2 for a missing or unknown command and 1 when login or install fails. Returns 1 when
    ''' the command throws; otherwise it passes on whatever the command returns.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        ' OrElse keeps args(0) from being read when no argument is given. The dictionary's
        ' OrdinalIgnoreCase comparer makes "Profit-And-Loss" match the key "profit-and-loss".
        If args.Length = 0 OrElse Not Commands.ContainsKey(args(0)) Then
            ' The usage text lists every key of Commands, so a newly added entry appears here
            ' without further change.
            Console.Error.WriteLine("usage: DorleZaExamples <command> [arguments]; commands: " & String.Join(", ", Commands.Keys))
            Return 2
        End If

        ' The configuration file path is the running executable's own .config. Nothing is logged
        ' in or installed yet, so a failure in the later setup steps leaves the command uncalled.
        Dim app As New CoreApplication(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, "Primary", False)
        ' Login must succeed before InstallAndRegister, because that call takes the SysArgs this
        ' application holds.
        If Not app.Login("admin", "admin", False) Then
            Console.Error.WriteLine("admin could not log in")
            Return 1
        End If
        ' Any result other than Success stops the program here with exit code 1, so no command
        ' ever runs on a catalog whose install did not complete.
        Dim installResult As IMethodResult = DorleZaApplication.InstallAndRegister(app.SysArgs)
        If installResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Console.Error.WriteLine(installResult.ErrorMessage)
            Return 1
        End If
        ' This runs after the install and before the command, so whatever Register adds is already
        ' in place when the command starts.
        NotificationRegistry.Register(app)

        ' Only the command call is inside the Try. An exception from the CoreApplication
        ' constructor, Login or InstallAndRegister is not caught by this handler.
        Try
            ' Skip(1) drops the command name, so the command receives only its own arguments. For
            ' example, "profit-and-loss 20 10" passes {"20", "10"}, and Calculate reads those as
            ' 20 packs of 10 kg.
            Return Commands(args(0))(app.SysArgs, args.Skip(1).ToArray())
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

End Module
