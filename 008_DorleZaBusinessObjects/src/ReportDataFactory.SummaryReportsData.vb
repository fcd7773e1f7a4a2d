' Builds the data tables behind the summary reports. Each public report method writes a fixed
' SELECT over one database view. Some methods add columns or swap views according to application
' registry settings. Each method turns the caller's filter arguments into WHERE text with
' CreateWhereFromArrayList, hands the query, WHERE and GROUP BY text to CreateCommand, and runs
' the command with ExecuteDataTable inside the caller's transaction. Several methods then adjust
' the loaded table, by merging sub-product rows, adding credit notes, appending a GST column or
' reformatting a value. The methods keep no shared state, and those that consult the registry read
' it on each call.
Imports System.Data.Common
Imports DorleZa.DapperObjects.ReportDataTypes
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Public Methods"

#Region "Specific Reports"

    ''' <summary>
    ''' Returns the deleted-stock view's columns for pivoting, renaming TransactionDate,
    ''' PackedOnDate and Weight to spaced display names. Nothing is grouped or aggregated, so each
    ''' view row that passes the filters comes back as one table row.
    ''' </summary>
    Public Shared Function GetDeletedStockPivotDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As DeletedStockPivotCriteriaArguments) As DataTable
        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String

        With args

            reportSPROC = "SELECT [Pack Number], [Pallet Number], TransactionDate AS [Transaction Date], Username, [Computer Name], [Pack Status], Packrun, [Product Code], [Product Description], " &
                                "[Produce Code], [Produce Description], [Variety Code], [Variety Description], [Grade Code], [Grade Description], [Pack Type Code], [Pack Type Description], " &
                                "[Handling Unit Code], [Handling Unit Description], [Facility Code], [Facility Description], [Transaction Type], [Reason For Loss Code], [Reason For Loss Description], " &
                                "PackedOnDate AS [Packed On Date], [Write Off Value], Weight AS [Actual Weight] FROM dbo.vw_DeletedStockReport"

            selectList = ""
            orderByList = ""
            groupByList = ""
            ' Only the WHERE text depends on the caller. The select and group-by fragments stay
            ' empty, so the SELECT above is used exactly as written.
            whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        End With

        ' The command is disposed when the Using block ends, but the DataTable filled by
        ' ExecuteDataTable is its own object and is still returned to the caller.
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

    ''' <summary>
    ''' Lists pallets on truck loads together with their driver, transport company, customer, order
    ''' and variety details.
    ''' </summary>
    Public Shared Overloads Function GetTruckLoadsReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As TruckLoadsReportCriteriaArguments) As DataTable
        Dim reportSPROC As String
        Dim selectList As String
        Dim groupByList As String
        Dim whereList As String

        With args

            reportSPROC = "SELECT PalletNumber, DriverId, DriverCode, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, DriverName, CustomerID, CustomerCode, CustomerDescription, PalletId, " &
                          "OrderID, OrderNumber, PalletStatusID, PalletStatusDescription, TruckLoadDate, TruckLoadId, TruckLoadPosition, TruckLoadNumber, EstimatedArrivalDate, ExportCustomer, " &
                          "DespatchAddress, DespatchRef, VarietyCode, VarietyDescription, CustRef FROM dbo.vw_TruckLoadsReport"

            selectList = ""
            ' Every selected column is also a GROUP BY column and nothing is aggregated. The
            ' grouping therefore only collapses identical rows into one, much as SELECT DISTINCT
            ' would.
            groupByList = " GROUP BY PalletNumber, DriverId, DriverCode, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, DriverName, CustomerID, CustomerCode, " &
                          "CustomerDescription, PalletId, OrderID, OrderNumber, PalletStatusID, PalletStatusDescription, TruckLoadDate, TruckLoadId, TruckLoadPosition, TruckLoadNumber, EstimatedArrivalDate, ExportCustomer, " &
                          "DespatchAddress, DespatchRef, VarietyCode, VarietyDescription, CustRef"

            ' When ShowOriginalPalletsV2 is on, only the view name in the FROM clause is replaced.
            ' The column list and the GROUP BY text stay the same, so the originals view has to
            ' expose the same column names.
            If Registry.AppReg(sysArgs).ShowOriginalPalletsV2 Then
                reportSPROC = reportSPROC.Replace("vw_TruckLoadsReport", "vw_TruckLoadsReportOriginals")
            End If
            whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        End With

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

    ''' <summary>
    ''' Loads despatch sales invoice lines. The customer product columns are chosen from registry
    ''' settings, and order-line sub-product rows and credit notes are appended when enabled.
    ''' </summary>
    Public Shared Function GetDespatchSalesInvoiceDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As DespatchSalesInvoiceCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String
        Dim needsTransportCost As String = String.Empty
        ' These are the default customer product columns. The leading comma lets the text be
        ' spliced straight after DestinationRegion. The same text is later passed to the
        ' sub-product query, so both tables carry the same column names.
        Dim needsProductDesc As String = ", CustomerProductNumber,  CustomerProductDescription"
        Dim enableOrderlineDespatching As Boolean

        With args
            ' Inside this inner With, a leading dot refers to the registry wrapper, not to args.
            ' That is why args is named in full further down.
            With Registry.AppReg(sysArgs)
                If .UseBelneFenFruitDocs() Then
                    ' The external product code and label text are aliased to the default column
                    ' names. The result therefore has the same column names whichever document
                    ' setting applies.
                    needsProductDesc = ", CustomExternalProductCode AS CustomerProductNumber, CustomLabelProductText AS CustomerProductDescription "
                End If
                ' This check runs after UseBelneFenFruitDocs, so when both settings are on, the
                ' Lanmeria columns win.
                If .UseLanmeriaDocs Then
                    needsProductDesc = ", ProduceDescription AS CustomerProductNumber, CustomLabelProductText AS CustomerProductDescription "
                End If
                If .UseTelviTixDocs Then
                    ' TransportCost is selected only when the TelviTix setting is on. Otherwise
                    ' the empty string adds nothing after CustomerID.
                    needsTransportCost = ", TransportCost"
                End If
                enableOrderlineDespatching = .EnableOrderlineDespatching
            End With

            ' needsProductDesc is placed after DestinationRegion and needsTransportCost after
            ' CustomerID. The final column list therefore depends on the three document settings
            ' read above.
            reportSPROC = "SELECT DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDestination, " &
                "SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, " &
                "DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion" & needsProductDesc & ", PackQuantity, Quantity, UnitPrice, OrderUnitTypeID, TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription, " &
                 "GstRegistrationNo, PaymentTerms, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, ProductOf, HandlingUnitCode, HandlingUnitDescription, " &
                 "PackTypeCode, PackTypeDescription, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, GSTApplicableProduct, PrimaryDespatch, CurrencyCode, ProduceId, ProduceCode, ProduceDescription, " &
                 "MarketCreditNumber, CustomerPaymentMethodCode, OrderDate, SourceFacilityMarketCreditSystemCode, SourceFacilityLabelAddress, SupplierDescription, GradeDescription, SalesInvoiceDate, DeliveryDocketNumber, PaymentMethodCode, TraderCode, TraderName, FairTradeQuantity, FairTradeRatePerPack, CreditNoteId, RequiredDate, " &
                 "FreightCustomerNumber, FreightChargeCode, CustomerID" & needsTransportCost & " FROM dbo.vw_DespatchSalesInvoice"
            selectList = ""
            orderByList = ""
            groupByList = ""
            whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

            ' The Using block spans the merge and credit-note steps, but those steps work only on
            ' the loaded table, not on the command.
            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
                Dim result As DataTable
                result = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)

                If enableOrderlineDespatching Then
                    ' Merge adds the sub-product rows to the main table. The sub-product query
                    ' selects fewer columns (it has no ProductOf, MarketCreditNumber or
                    ' CustomerID, for example). Those columns stay empty in the merged rows.
                    result.Merge(GetDespatchSalesInvoiceSubProductDataSource(sysArgs, transaction, args, needsProductDesc))
                End If

                ' show credit notes in the invoice report to suppliers
                If args.IncludeCreditNotes Then
                    ' Collects each distinct DespatchID, including those on merged sub-product
                    ' rows, as the despatches whose credit notes the helper adds. The helper's
                    ' return value replaces result, so the table returned may be a different
                    ' instance from the one loaded.
                    Dim indexedSourceData As IEnumerable(Of Integer) = result.AsEnumerable().[Select](Function(dr) dr.NzInt("DespatchID")).Distinct()
                    result = CreditNoteHelper.AddCreditsToSalesInvoiceTable(sysArgs, result, indexedSourceData)
                End If

                Return result
            End Using
        End With

    End Function

    ''' <summary>
    ''' Runs the sub-product form of the sales invoice query against
    ''' vw_DespatchSalesInvoiceSubProduct. The caller's productText is used so that its customer
    ''' product columns match the main query.
    ''' </summary>
    Public Shared Function GetDespatchSalesInvoiceSubProductDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As DespatchSalesInvoiceCriteriaArguments, productText As String) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String

        With args
            ' Copies each filter into a new FilterParameter bound to the sub-product view. The
            ' field name, type, value, operator and parameter name are kept, so the same criteria
            ' apply to this view while the parameters in args are left as they were.
            Dim newFilterArguments As New List(Of IFilterParameter)
            For Each keyValue As IFilterParameter In .FilterParameters
                newFilterArguments.Add(New FilterParameter("vw_DespatchSalesInvoiceSubProduct", keyValue.FieldName, keyValue.DbType, keyValue.FieldValue, keyValue.ArithmeticOperator, keyValue.ParameterName))
            Next

            reportSPROC = "SELECT DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDestination, " &
                "SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, " &
                      "DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion" & productText & ", PackQuantity, Quantity, UnitPrice, OrderUnitTypeID, " &
                "TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription, GstRegistrationNo, PaymentTerms, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, " &
                "HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, GSTApplicableProduct, " &
                "PrimaryDespatch, CurrencyCode, ProduceId, ProduceCode, ProduceDescription, SalesInvoiceDate, DeliveryDocketNumber, PaymentMethodCode, TraderCode" &
                " FROM dbo.vw_DespatchSalesInvoiceSubProduct"
            selectList = ""
            orderByList = ""
            groupByList = ""
            ' Both the WHERE text and the command are built from the copied list rather than from
            ' args. This keeps the generated conditions and their parameters in step.
            whereList = Torvovia.Core.Data.CreateWhereFromArrayList(newFilterArguments)

            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, newFilterArguments, reportSPROC, whereList, selectList, groupByList)
                Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
            End Using
        End With

    End Function

    ''' <summary>
    ''' Payment summary rows per invoice. Total Payment is worked out in SQL as income minus
    ''' deductions: 1000 income and 250 deductions give 750. Total Payment GST Inc is always
    ''' returned as the constant 0.0.
    ''' </summary>
    Public Shared Function GetPaymentSummaryReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As PaymentSummaryReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim groupByList As String
        Dim whereList As String
        Dim selectList As String

        With args

            reportSPROC = "SELECT ID, [Invoice Number], InvoiceDate, PaymentRunID, [Payment Run], [Deleted Date], Supplier, Module, SupplierModuleId, SupplierId, [Total Income], [Total Deductions], [Total Income] - [Total Deductions] AS [Total Payment], 0.0 AS [Total Payment GST Inc], StartDate, EndDate, GSTApplicable FROM vw_PaymentSummaryReport"
            selectList = ""
            groupByList = ""

            whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        End With

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

    Public Shared Function GetModuleProducePaymentSummaryDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As ModuleProducePaymentSummaryCriteriaArguments) As DataTable

        ' Groups module payments by payment run, produce, supplier, module, start date and payment
        ' method. PaymentPerUnit divides the summed net payment by the summed units rather than
        ' averaging per-row rates: rows of 10 units paying 50 and 30 units paying 150 give 200 /
        ' 40 = 5.
        Dim reportSPROC As String = "SELECT PaymentRunID, PaymentRunNumber, ProduceCode, SupplierCode, SupplierModuleCode, StartDate, PaymentMethodDescription, " &
                                   "SUM(Units) AS Units, SUM(TotalIncome - TotalCost) AS TotalPayment, SUM(TotalIncome - TotalCost) / SUM(Units) AS PaymentPerUnit " &
                                   "FROM vw_ModulePaymentSummary"
        Dim selectList As String = ""
        Dim groupByList As String = "GROUP BY PaymentRunID, PaymentRunNumber, ProduceCode, SupplierCode, SupplierModuleCode, StartDate, PaymentMethodDescription"
        Dim whereList As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Removes each named filter from args. Any exception RemoveFilter throws for one name is
    ''' ignored, so the remaining names are still processed. args is never reassigned here; only the
    ''' object it refers to is changed.
    ''' </summary>
    Public Shared Sub RemoveFilters(parameterNames As List(Of String), ByRef args As FilterArguments)
        For Each parameterName As String In parameterNames
            Try
                args.RemoveFilter(parameterName)
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Drops report rows whose pallet appears in the PalletMarket list for the given markets, which
    ''' is requested with Now. List rows whose UserDefined value is 2 are skipped, and the remaining
    ''' pallet ids are made distinct. The ids become a DataView RowFilter: ids 4 and 9 on field
    ''' PalletId give "PalletId NOT IN (4,9)". ToTable copies the remaining rows into a new table.
    ''' </summary>
    Private Shared Function ApplyMarketFilter(sysArgs As ISystemArguments, marketIds As List(Of Integer), reportDt As DataTable, palletIdFieldName As String) As DataTable
        Dim result As DataTable = reportDt

        Dim palletIds As List(Of Integer) = (From dr As DataRow In (New PalletMarket(sysArgs)).ListAsDatatableByMarketIds(marketIds, Now).AsEnumerable.ToList
                                             Where dr.NzInt("UserDefined") <> 2
                                             Select dr.NzInt("Pallet")
                                             Distinct).ToList

        ' With no pallet ids, the original table instance is returned unchanged, and no empty IN
        ' list is ever built.
        If palletIds.Count > 0 Then

            Dim dv As New DataView(reportDt)

            dv.RowFilter = String.Format("{0} NOT IN ({1})", palletIdFieldName, String.Join(",", palletIds))
            result = dv.ToTable

        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds the sales summary, optionally including non-invoiced orders. Forex, import and
    ''' order-line facility columns are added according to registry settings. A temp table rebuilt
    ''' on each call supplies pack weights.
    ''' </summary>
    Public Shared Overloads Function GetSalesSummaryDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As IFilterArguments, Optional includeNonInvoiced As Boolean = False) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim groupByList As String
        Dim whereList As String
        Dim addForex As Boolean
        Dim addImportDetails As Boolean
        Dim regObject As AppRegistryWraper = Registry.AppReg(sysArgs)
        addForex = regObject.UseForex
        addImportDetails = regObject.EnableOrderImports
        Dim currencyCode As String = ""
        Dim currency = New Currency(sysArgs)
        ' The default currency code is filled only when the currency record opens successfully.
        ' Otherwise it stays empty, and the forex columns then show an empty DefaultCurrencyCode.
        If currency.OpenRecord(regObject.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            currencyCode = currency.CurrencyCode
        End If

        Dim enableFacilityOnOrderline = regObject.EnableFacilityOnOrderLine
        regObject = Nothing
        Dim extraDisplayFields As String = ""
        Dim viewName As String = "[dbo].[vw_SalesSummaryReportComplete]"

        'There are some future orders so give the check non-invoiced box to add all orders
        If includeNonInvoiced Then
            viewName = "[dbo].[vw_SalesSummaryReportCompleteIncludingNonInvoiced]"
            ' Every filter is pointed at the non-invoiced view so that its WHERE text names the
            ' view actually queried. The loop variable is typed FilterParameter, so each entry in
            ' FilterParameters must be of that class for the cast to succeed.
            For Each parameter As FilterParameter In args.FilterParameters
                parameter.TableName = "vw_SalesSummaryReportCompleteIncludingNonInvoiced"
            Next
        End If

        If addForex Then
            ' The default currency code is embedded as a SQL string literal. Doubling single
            ' quotes stops a quote inside the code from ending the literal early: X'Y becomes
            ' 'X''Y'.
            extraDisplayFields = ",[CurrencyCode],[ExchangeRate], '" & If(currencyCode, "").Replace("'", "''") & "' AS DefaultCurrencyCode, RevenueDefaultCurrency, IndicativeRevenueDefaultCurrency"
        End If

        If addImportDetails Then
            ' Each optional block starts with a comma, so any combination of the three settings
            ' splices correctly after ProductTCE. With forex and imports both on, the forex
            ' columns come first, followed by ImportedFromFile and ImportFileName.
            extraDisplayFields += ",[ImportedFromFile],[ImportFileName]"
        End If

        If enableFacilityOnOrderline Then
            extraDisplayFields += ",[OrderlineFacilityCode], [OrderlineFacilityDescription]"
        End If

        ' The session's temp table is dropped if present and rebuilt on every call, so its rows
        ' reflect vw_DespatchPackBatchSummary at the time of the report. The index keys match the join
        ' columns below, and PackWeight is included so the join needs no lookups.
        Dim DispatchTempTable = "IF OBJECT_ID(N'tempdb..#tmp_DispatchBatchDetails') IS NOT NULL DROP TABLE #tmp_DispatchBatchDetails
            BEGIN
            SELECT *  INTO #tmp_DispatchBatchDetails FROM vw_DespatchPackBatchSummary
            CREATE NONCLUSTERED INDEX [DespatchBatchIndex] ON #tmp_DispatchBatchDetails
            (
            	[DespatchID], [BatchId], [ProductId], [DispatchedOrderLineId]
            ) 
            INCLUDE (PackWeight)
            END "


        ' The temp-table batch runs first in the same command, so the join below can see the
        ' table. ProductId and BatchId are qualified with the view name because the temp table has
        ' columns with the same names. The LEFT OUTER JOIN keeps sales rows that have no matching
        ' batch row, and PackWeight is then NULL. ActualTotalKgs takes PackWeight only when
        ' UseTmpTableWeight is 1.
        reportSPROC = DispatchTempTable + "SELECT [DespatchRef],[DespatchDate],[ConsignmentNo],[TransportCost],[UnitPrice],[Revenue],[ProductCode],[ProductDescription],[FruitPerPack],[CustomerCode]," &
            "[CustomerDescription],[CustomerID],[OrderID],[VarietyId]," & viewName & ".[ProductId],[ProduceId],[ProduceCode],[ProduceDescription],[VarietyCode],[VarietyDescription],[HandlingUnitCode],[HandlingUnitDescription]," &
            "[GradeCode],[GradeDescription],[CustomerGroupCode],[CustomerGroupDescription],[GradeId],[HandlingUnitId],[CustomerGroupID]," & viewName & ".[BatchId],[BatchCode],[PlantingId],[PlantingCode],[SupplierId]," &
            "[SupplierCode],[SupplierDescription],[Quantity],[OrderNumber],[PONumber],[Invoiced],[Sent To Accounts],[Account Paid],[Priced],[TCEs],[HarvestDate],[IndicativePricePerUnit],[SalesModifierRate]," &
            "[OrderedQuantity],[IndicativeRevenue],[SpecWeight],[TotalKg],CASE WHEN UseTmpTableWeight = 1 THEN #tmp_DispatchBatchDetails.PackWeight ELSE [ActualTotalKgs] END AS [ActualTotalKgs],[ProductSizeId]," &
            "[ProductSizeCode],[ProductSizeDescription],[SupplierMarketerCode],[SupplierMarketerDescription],[SeasonCode],[SupplierModuleCode],[SupplierModuleDescription],[ExternalProductCode]," &
            "[ExternalProductBarCode],[LabelProductText],[ProductColourCode],[ProductColourDescription],[RequiredDate],[MarketerCode],[MarketerDescription],[PackTypeCode]," &
            "[PackTypeDescription],[OrderUnitTypeID],[OrderUnitTypeCode],[ProductTCE]" & extraDisplayFields & " FROM " & viewName & String.Format("LEFT OUTER JOIN #tmp_DispatchBatchDetails ON 
            {0}.DespatchID = #tmp_DispatchBatchDetails.DespatchID AND 
            {0}.BatchId = #tmp_DispatchBatchDetails.BatchId AND
            {0}.ProductId = #tmp_DispatchBatchDetails.ProductId AND 
            {0}.OrderLineID = #tmp_DispatchBatchDetails.DispatchedOrderLineId", viewName)
        selectList = ""
        groupByList = ""
        ' The WHERE text is built after the filters may have been pointed at another view above.
        ' It therefore refers to whichever view was chosen.
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            'longer timeout
            command.CommandTimeout = 600
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

    ''' <summary>
    ''' Credit note summary with optional forex columns. After loading, a Decimal GST column with
    ''' default 0 is added. Rows already in the table take that default, so every row reads 0 until
    ''' a caller sets it.
    ''' </summary>
    Public Shared Function GetCreditSummaryReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As CreditSummaryReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String
        Dim addForex As Boolean
        Dim reg As AppRegistryWraper = Registry.AppReg(sysArgs)
        addForex = reg.UseForex
        Dim currencyCode As String = ""
        Dim currency = New Currency(sysArgs)
        If currency.OpenRecord(reg.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            currencyCode = currency.CurrencyCode
        End If
        reg = Nothing
        Dim extraDisplayFields As String = ""
        If addForex Then
            extraDisplayFields = ",[CurrencyCode],[ExchangeRate], '" & If(currencyCode, "").Replace("'", "''") & "' AS DefaultCurrencyCode, [TotalDefaultCurrency]"
        End If
        reportSPROC = "SELECT [OrderNumber],[GLCode],[CustomerCode],[CustomerDescription],[PackagingChargesApplicable]," &
            "[ExchequerCode],[CustomerID],[OrderID],[PONumber],[Priced],[CreditDate],[CreditRef],[CreditNoteID],[DeletedDate],[Product],[Quantity],[Rate],[Total]" &
            ",[FruitPerPack],[GSTApplicable],[SpecGSTApplicable],[CreditTypeDescription]" & extraDisplayFields & " FROM [dbo].[vw_CreditSummaryReport]"
        selectList = ""
        orderByList = ""
        groupByList = ""
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Dim result As DataTable
            result = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
            Dim nCol = New DataColumn("GST", GetType(Decimal))
            nCol.DefaultValue = 0
            result.Columns.Add(nCol)
            Return result
        End Using

    End Function

    ''' <summary>
    ''' Debit note counterpart of the credit summary. It adds the same trailing zero GST column but
    ''' has no forex columns and no currency lookup.
    ''' </summary>
    Public Shared Function GetDebitSummaryReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As DebitSummaryReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String

        reportSPROC = "SELECT [OrderNumber],[GLCode],[CustomerCode],[CustomerDescription],[PackagingChargesApplicable]," &
            "[ExchequerCode],[CustomerID],[OrderID],[PONumber],[Priced],[DebitDate],[DebitRef],[DebitNoteID],[DeletedDate],[Product],[Quantity],[Rate],[Total]" &
            ",[FruitPerPack],[GSTApplicable],[SpecGSTApplicable],[DebitTypeDescription] FROM [dbo].[vw_DebitSummaryReport]"
        selectList = ""
        orderByList = ""
        groupByList = ""
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Dim result As DataTable
            result = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
            Dim nCol = New DataColumn("GST", GetType(Decimal))
            nCol.DefaultValue = 0
            result.Columns.Add(nCol)
            Return result
        End Using

    End Function

    ''' <summary>
    ''' Invoice summary read from the invoice-object view. It has the same optional forex columns
    ''' and trailing zero GST column as the credit summary.
    ''' </summary>
    Public Shared Function GetInvoiceSummaryReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As InvoiceSummaryReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String
        Dim addForex As Boolean
        Dim reg As AppRegistryWraper = Registry.AppReg(sysArgs)
        addForex = reg.UseForex
        Dim currencyCode As String = ""
        Dim currency = New Currency(sysArgs)
        If currency.OpenRecord(reg.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            currencyCode = currency.CurrencyCode
        End If
        reg = Nothing
        Dim extraDisplayFields As String = ""
        If addForex Then
            extraDisplayFields = ",[CurrencyCode],[ExchangeRate], '" & If(currencyCode, "").Replace("'", "''") & "' AS DefaultCurrencyCode, [TotalDefaultCurrency]"
        End If

        'Getting data from the object itself rather than calculating in sproc

        reportSPROC = "SELECT DespatchRef, DespatchID, DespatchDate, OrderNumber, GLCode, CustomerCode, CustomerDescription, PackagingChargesApplicable, " &
                   "ExchequerCode, ChargedToLogistics, Product, Quantity, Rate, Total, OutputChargeGL, " &
                   "CustomerID, OrderID, ChargeableFreight, Exported, ConsignmentNo, PONumber, Priced, FruitPerPack, GSTApplicable, SpecGSTApplicable" & extraDisplayFields &
                                 " FROM vw_InvoiceSummaryReportFromInvoiceObject"
        selectList = ""
        orderByList = ""
        groupByList = ""
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Dim result As DataTable
            result = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
            Dim nCol = New DataColumn("GST", GetType(Decimal))
            nCol.DefaultValue = 0
            result.Columns.Add(nCol)
            Return result
        End Using

    End Function

    ''' <summary>
    ''' Order despatch report that renames many view columns to spaced display names and allows the
    ''' command 300 seconds to run.
    ''' </summary>
    Public Shared Function GetOrderDespatchReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OrderDespatchReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String

        reportSPROC = "SELECT [Order Number], [Despatch Ref], [PO Number], DestinationFacility, OrderDate AS [Order Date], Customer, [Source Facility], [Order Type], [Order Status], Promotion, " &
                      "DespatchDate AS [Despatch Date], ETA, [Transport Company], [Despatched Pallets], Priced, Finalised, [Sent To Accounts], [Loading Complete], [Account Paid], " &
                      "[Chargeable Freight], Invoiced, [Order Value], Product, [Product Description], [Care Of], [PO Box], [Street Road], [Street Number], Suburb, [City/Town], " &
                      "[Postal Code], Country, [Pallet Spaces], [Unit Type], [Dispatched Units] AS [Despatched Units], [Ordered Units]," &
            "[ProduceCode] AS [Produce Code],[ProduceDescription] AS [Produce Description],[VarietyCode] AS [Variety Code],[VarietyDescription] AS [Variety Description]," &
            "[GradeCode] AS [Grade Code],[GradeDescription] AS [Grade Description],[ProductSizeCode] AS [Product Size Code],[ProductSizeDescription] AS [Product Size Description]," &
            "[PackTypeCode] AS [Pack Type Code],[PackTypeDescription] AS [Pack Type Description],[HandlingUnitCode] AS [Handling Unit Code],[HandlingUnitDescription] AS [Handling Unit Description]," &
            "[SourceFacilityDescription] AS [Source Facility Description], UnitPrice, [Order Supplier Module], [Despatch Planting]" &
                      " FROM dbo.vw_OrderDespatchReport"
        selectList = ""
        orderByList = ""
        groupByList = ""
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            command.CommandTimeout = 300
            Dim dataTable As DataTable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
            'So, in the legacy report, "Order Value" is formatted to 2 decimal places.
            'However, in report designer, it allows you to format amounts, not individual columns in the report.
            'STD346 asks that that we add number formatting to report fields in report designer.
            'That would mean that format string would be applied to all amounts in the report.
            'This breaks the customer handover report, and so we're shelving STD346 again.
            For Each row As DataRow In dataTable.Rows
                ' Rounds each Order Value to two decimals as text: 12.5 becomes "12.50". The text
                ' is written back into the same column, so what the cell finally holds depends on
                ' that column's data type.
                row.Item("Order Value") = Format(Val(CDec(row.Item("Order Value"))), "0.00")
            Next row
            Return dataTable
        End Using

    End Function

    ''' <summary>
    ''' Order marshalling summary. Order Line Type reads 'Actual Product' when IsOrderedProduct
    ''' casts to 0 and 'Order Product' otherwise; a NULL flag also falls to 'Order Product'.
    ''' TotalWeight is packs times weight: 12 packs at 10 give 120.
    ''' </summary>
    Public Shared Function GetOrderMarshallingSummaryReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OrderMarshallingSummaryReportCriteriaArguments) As DataTable

        Dim reportSPROC As String
        Dim selectList As String
        Dim orderByList As String
        Dim groupByList As String
        Dim whereList As String

        reportSPROC = "SELECT OrderNumber AS [Order Number], PONumber AS [PO/Order Number], [Line Number],CASE WHEN CAST(IsOrderedProduct AS BIT) = 0 THEN 'Actual Product' ELSE 'Order Product' END AS [Order Line Type], OrderDate AS [Order Date], " &
                      "[No Of Packs], [Handling Unit], Weight, Count, Customer, Comment, RequiredDate AS [Required Date], " &
                      "[Item No], [Item Description], [Product Description], [Product Code], Product, [Delivery Suburb], " &
                      "[Delivery City], [Pallet Spaces], DespatchDate AS [Despatch Date], [Arrival Date], " &
                      "Produce, [Produce Description], Size, [Size Description], Variety, [Variety Description], [Label Product Text], [External Product Code], [No Of Packs] * Weight AS TotalWeight, [Order Supplier Module]" &
                      " FROM dbo.vw_OrderMarshallingSummaryReport"
        selectList = ""
        orderByList = ""
        groupByList = ""
        whereList = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, reportSPROC, whereList, selectList, groupByList)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using

    End Function

End Class
