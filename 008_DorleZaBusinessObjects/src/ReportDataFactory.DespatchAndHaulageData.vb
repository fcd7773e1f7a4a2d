' Builds the DataTables behind the despatch, haulage, stock-take, service-invoice,
' packaging-transaction and supplier payment-invoice cost reports for the partial
' ReportDataFactory class. Most methods build a SELECT over one reporting view. Registry settings
' and the criteria's ReportByCriteria value can add columns or pick another view.
' Data.CreateWhereFromArrayList turns the criteria filter parameters into a WHERE clause, and the
' query runs through Data.CreateCommand and Data.ExecuteDataTable on the caller's transaction.
' Some results are then reshaped in memory: despatch rows go through AddTransportCosts, haulage
' pallet spaces are spread across the rows of a despatch, and stock-take totals can take in
' today's despatches. The payment-pool excluded-product report is handed to PaymentPoolDataFactory
' instead.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Z.BulkOperations
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports WinSCP
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports System.Web.SessionState
Imports System.Net.Http
Imports System.IO
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "SupplierPaymentInvoice"
    ''' <summary>
    ''' Returns one row per cost line from vw_PaymentInvoiceCosts with fixed extra columns for
    ''' invoice layouts: GST is always 0.00, TotalIncGst repeats Total, LineType is 1 and RatePerKg
    ''' is 0.00. UniqueId joins eight ids with underscores, so ids 3, 17, 2, 450, 8, 1, 5 and 912
    ''' give 3_17_2_450_8_1_5_912.
    ''' </summary>
    Private Shared Function GetSupplierPaymentInvoiceCostsDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As SupplierPaymentInvoiceCriteriaArguments) As DataTable

        ' The ProductSize column comes from ProductSizeDescription unless the registry switch
        ' selects FruitPerPack. The fragment starts with a comma because it is spliced in straight
        ' after HandlingUnitDescription.
        Dim packSizeText = ", ProductSizeDescription AS ProductSize"
        If Registry.AppReg(sysArgs).UseFruitPerPackForPaymentSize Then
            packSizeText = ", FruitPerPack AS ProductSize"
        End If

        ' Weight takes Quantity when PaymentMethodId is 2, and CostWeight takes Quantity when
        ' ChargeMethodId is 2 or 4. In every other case both columns use the view's Weight.
        Dim sql As String = "SELECT  CAST(PaymentRunId As varchar) + '_' +" &
                                    " CAST(SupplierId AS varchar) + '_' +" &
                                    " CAST(SupplierModuleId AS varchar) + '_' +" &
                                    " CAST(PackrunId AS varchar) + '_' +" &
                                    " CAST(VarietyId AS varchar) + '_' +" &
                                    " CAST(GradeId AS varchar) + '_' +" &
                                    " CAST(HandlingUnitId AS varchar) + '_' +" &
                                    " CAST(ProductId AS varchar) AS UniqueId, " &
                                    "PaymentRunID, PaymentPoolId, SupplierId, EntityId, PaymentInvoiceId, PaymentRunNumber, StartDate, " &
                                    "EndDate, PaymentPoolCode, PaymentPoolDescription, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, PoolByProductGroup, " &
                                    "InvoiceNumber, InvoiceDate, EntityCode, EntityName, SupplierCode, " &
                                    "SupplierDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription" & packSizeText & ", ProductGroupDescription, ProductDescription, " &
                                    "PaymentMethodDescription, CostTypeCode, CostTypeDescription, Quantity, Rate, Total, 0.00 AS GST, " &
                                    "Total AS TotalIncGst, 1 AS LineType, GSTApplicable, InvoiceByProduct, ShowCostDetailOnInvoice, SortOrder, ShowOnInvoice, CostTypeId, " &
                                    "ChargeMethodID, ChargeMethodDescription, " &
                                    "CASE PaymentMethodId WHEN 2 THEN Quantity ELSE Weight END AS Weight, " &
                                    "CASE WHEN ChargeMethodId IN (2, 4) THEN Quantity ELSE Weight END AS CostWeight, " &
                                    "AccountingCode, AccountingDescription, AccountingTaxType, 0.00 AS RatePerKg " &
                              "FROM dbo.vw_PaymentInvoiceCosts"

        ' Each incoming filter is re-added under the vw_PaymentInvoiceCosts table name, whatever
        ' table it named, so the generated conditions refer to the view queried here.
        Dim filterArgs As New FilterArguments
        For Each paramter As IFilterParameter In args.FilterParameters
            filterArgs.AddParameter("vw_PaymentInvoiceCosts", paramter.FieldName, paramter.DbType, paramter.FieldValue, paramter.ArithmeticOperator)
        Next

        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' Grouping and ordering are both left empty, so rows come back in whatever order the
        ' database returns them.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, filterArgs, sql, where, groupBy, orderBy)
            Return Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

    End Function
#End Region

#Region "Despatch"
    ''' <summary>
    ''' Builds despatch report rows. The column list widens with the forex, trader and order-line
    ''' facility settings, and ReportByCriteria chooses between the ordered and the plain despatch
    ''' detail views.
    ''' </summary>
    Public Shared Function GetDespatchReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As DespatchReportCriteriaArguments) As DataTable
        Dim defaultCurrencyCode As String = ""
        Dim useForex As Boolean
        Dim enableTrader As Boolean
        Dim table As DataTable
        Dim additionalFields As String
        Dim sql As String
        Dim fromClause As String
        Dim orderBy As String
        Dim groupBy As String
        Dim where As String
        Dim c As Currency = New Currency(sysArgs)
        Dim appReg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(sysArgs)

        useForex = appReg.UseForex
        enableTrader = appReg.EnableTrader
        ' The default currency code is read only when the currency record opens successfully.
        ' Otherwise it keeps its initial value, and the forex columns are still emitted.
        If c.OpenRecord(appReg.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            defaultCurrencyCode = c.CurrencyCode
        End If
        Dim orderlineFacilityCode As Boolean = appReg.EnableFacilityOnOrderLine
        ' Every registry value needed later has already been copied into a local, so the wrapper
        ' reference is released here.
        appReg = Nothing
        additionalFields = ""
        If useForex Then
            ' The code is embedded as a SQL string literal, so its single quotes are doubled: a
            ' code O'K becomes 'O''K'. The If guards against Nothing, and every row carries the
            ' same DefaultCurrencyCode value.
            additionalFields += ",[CurrencyCode],[ExchangeRate], " & "'" & If(defaultCurrencyCode, "").Replace("'", "''") & "' AS DefaultCurrencyCode" & ", [PriceDefaultCurrency]"
        End If

        If enableTrader Then
            additionalFields += ", TraderCode, TraderDescription"
        End If

        If orderlineFacilityCode Then
            additionalFields += ",[OrderlineFacilityCode], [OrderlineFacilityDescription]"
        End If

        ' The optional fields are inserted after FreightCustomerNumber. Each optional fragment
        ' starts with a comma, so any combination of settings keeps the column list valid.
        ' Bracketed names such as [Order Supplier Module] are view columns whose names contain
        ' spaces.
        sql = "SELECT DespatchID, DespatchRef, DespatchDate, OrderID, OrderNumber, PONumber, VersionNo, CustomerID, CustomerDescription, CustomerCode, " &
                "DespatchStatusDescription, DespatchStatusID, ConsignmentNo, ConsignmentID, Truck, Driver, EntityAddressId, CareOf, StreetNumber, StreetRoad, " &
                "Suburb, CityTown, Country, PostalCode, POBOX, " &
                "Packs, ProductCode, ProductDescription," &
                " FruitPerPack, Weight, ProductId, ProduceId, ProduceCode, ProduceDescription," &
                " EstimatedArrivalDate, Price, TransportCost, PackDate," &
                " ProductGroupID, ProductGroupCode, ProductGroupDescription," &
                " VarietyCode, VarietyDescription, GradeCode, " &
                "GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode," &
                " HandlingUnitDescription, CustomOrderNumber, " &
                "ShipmentTypeDescription, LoadPortCode," &
                " LoadPortDescription, OrderDestinationPortCode, OrderDestinationPortDescription, " &
                "ShippingCompanyName, VesselCode, VesselDescription," &
                " Voyage, BookingRefNo," &
                " DespatchContainerTypeCode, DespatchContainerTypeDescription, OrderContainerTypeCode, OrderContainerTypeDescription," &
                " ContainerReleaseNo, CutOff, DocumentCutOff, WaybillNumber, OrderTemperatureSetting, " &
                "OrderVentSetting, OrderHumiditySetting, " &
                "TransportCompanyCode, TransportCompanyDescription, ChepDocketNumber, Docket2, Docket3, " &
                "CustomerPackingNumber AS CustomerPackagingNumber, " &
                "ChargeableFreight, ContainerNumber, SealNumber, TempRecorder1, " &
                "TempRecorder2, EstDepartureDate, GrossWeight, ContainerTareWeight, " &
                "DocumentCutOffTime, LoadInspectionDate, FreightForwarderCode," &
                " FreightForwarderDescription, PalletSpaces, MarketerCode, " &
                "MarketerDescription, ContainerDepot, PackTypeCode, " &
                "PackTypeDescription, FreightCustomerNumber" & additionalFields &
                ", LabelProductText, UnitPrice, SupplierDescription, SupplierCode, SupplierModuleDescription, " &
               "SupplierModuleCode, [Order Supplier Module], [Despatch Planting], PlantingCode, OrderComment, " &
                "OrderLineComment, ExternalLineId, DespatchVentSetting, DespatchHumiditySetting, DespatchTemperatureSetting, " &
                "DespatchDestinationPortCode, DespatchDestinationPortDescription"

        fromClause = String.Empty

        ' ReportByCriteria 0 reads vw_DespatchOrderedDetailsReport. A value of 1, or any other
        ' value, reads vw_DespatchDetailsReport.
        Select Case args.ReportByCriteria
            Case 0
                fromClause += " FROM vw_DespatchOrderedDetailsReport"
            Case 1
                fromClause += " FROM vw_DespatchDetailsReport"
            Case Else
                fromClause = " FROM vw_DespatchDetailsReport"
        End Select

        sql += fromClause

        orderBy = "ORDER BY DespatchID"
        groupBy = ""
        ' The WHERE clause is built directly from the criteria filters, and the rows are requested
        ' in DespatchID order.
        where = Data.CreateWhereFromArrayList(args)

        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
            ' CommandTimeout is in seconds, so this query may run for up to three minutes before
            ' it fails.
            cmd.CommandTimeout = 180
            table = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

        Dim despatchIds = (From x In table Select CType(x("DespatchID"), Integer)).Distinct().ToList

        ' Transport costs are handled after the query, on the filled table, which is passed along
        ' with the names of its weight and transport-cost columns.
        AddTransportCosts(sysArgs, transaction, table, "Weight", "TransportCost")

        Return table

    End Function
#End Region

#Region "Haulage"
    ''' <summary>
    ''' Returns haulage rows aggregated with GROUP BY. With UseOrderProducts on, the rows come from
    ''' vw_HaulageReport or its Actuals variant. Otherwise they come from
    ''' vw_HaulageReport_Allocated, with a smaller column set keyed by order.
    ''' </summary>
    Public Shared Overloads Function GetHaulageReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As HaulageReportCriteriaArguments) As DataTable

        Dim sql = String.Empty
        Dim sqlClause = String.Empty
        ' The WHERE clause is built before the view is chosen. The branches below therefore
        ' rewrite any vw_HaulageReport reference inside it so that it matches the FROM clause.
        Dim where = Data.CreateWhereFromArrayList(args)

        Dim additionalFieldsForSelect As String = ""

        ' When a product description is requested, the same fragment goes into both the SELECT and
        ' the GROUP BY, so the rows split per product as well.
        If args.includeProductDescription Then
            additionalFieldsForSelect = ",[ProductDescription] "
        End If

        If Registry.AppReg(sysArgs).UseOrderProducts Then

            sql = "SELECT  [PONumber] " &
                        ",[CustomerCode] " &
                        ",[CustomerDescription] " &
                        ",[DespatchRef] " &
                        ",[TransportCompanyCode] " &
                        ",[TransportCompanyDescription] " &
                        ",[FacilityCode] " &
                        ",[FacilityDescription] " &
                        ",[PalletSpaces] " &
                        ",SUM(Pallets) AS [Pallets] " &
                        ",[DeliveryDate] " &
                        ",[DespatchDate] " &
                        ",SUM(Units) AS [Units] " &
                        ",[ProduceDescription] " & additionalFieldsForSelect &
                        ",[DeletedDate] ,SUM(TransportCost) as TransportCost " &
                    " FROM dbo.vw_HaulageReport"

            ' The GROUP BY lists every non-aggregated column of the SELECT, while Pallets, Units
            ' and TransportCost are summed across the grouped rows.
            sqlClause = " GROUP BY" &
                        " [PONumber] " &
                        ",[CustomerCode] " &
                        ",[CustomerDescription] " &
                        ",[DespatchRef] " &
                        ",[TransportCompanyCode] " &
                        ",[TransportCompanyDescription] " &
                        ",[FacilityCode] " &
                        ",[FacilityDescription] " &
                        ",[PalletSpaces] " &
                        ",[DeliveryDate] " &
                        ",[DespatchDate] " &
                        ",[ProduceDescription] " & additionalFieldsForSelect &
                        ",[DeletedDate] "

            ' ReportByCriteria 1 switches both the FROM and the WHERE text to
            ' vw_HaulageReportActuals. Any other value keeps vw_HaulageReport.
            Select Case args.ReportByCriteria
                Case 1
                    sql = sql.Replace("vw_HaulageReport", "vw_HaulageReportActuals")
                    where = where.Replace("vw_HaulageReport", "vw_HaulageReportActuals")
            End Select

        Else
            ' Pallets is cast to DECIMAL(18,2), so the summed value carries two decimal places in
            ' this layout.
            sql = "SELECT  [PONumber] " &
                        ",[CustomerCode] " &
                        ",[CustomerDescription] " &
                        ",CAST(SUM(Pallets) AS DECIMAL(18,2)) AS [Pallets] " &
                        ",SUM(Units) AS [Units] " &
                        ",[ProduceDescription] " &
                        ",[ProductDescription] " &
                        ",[OrderNumber] " &
                        ",[OrderDate] " &
                    " From [vw_HaulageReport_Allocated]"

            sqlClause = " GROUP BY" &
                        " [PONumber] " &
                        ",[CustomerCode] " &
                        ",[CustomerDescription] " &
                        ",[ProduceDescription] " &
                        ",[ProductDescription] " &
                        ",[OrderNumber] " &
                        ",[OrderDate] "

            where = where.Replace("vw_HaulageReport", "vw_HaulageReport_Allocated")

        End If


        Dim groupBy As String = ""
        Dim table As DataTable

        ' The grouping text travels in sqlClause as the last argument, while the empty groupBy
        ' fills the other slot.
        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sql, where, groupBy, sqlClause)
            table = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

        ' Every grouped row of one despatch repeats that despatch's PalletSpaces, so the value is
        ' divided by the row count for its DespatchRef. For example, PalletSpaces 2 spread over 4
        ' rows gives 0.5 on each row, and summing the column gives 2 again rather than 8.
        If Registry.AppReg(sysArgs).UseOrderProducts Then
            For Each s In table.AsEnumerable().GroupBy(Function(x) x("DespatchRef"))
                For Each r In s
                    r("PalletSpaces") = CDec(r("PalletSpaces")) / s.Count()
                Next
            Next
        End If


        Return table

    End Function
#End Region

#Region "PaymentPoolExcludedProduct"
    ''' <summary>
    ''' Delegates to PaymentPoolDataFactory.GetProductForPoolReport. It passes a rebuilt filter set
    ''' and the report mode that ReportModeFilter derives from the criteria.
    ''' </summary>
    Public Shared Overloads Function GetPaymentPoolExcludedProductReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PaymentPoolExcludedProductReportCriteriaArguments) As DataTable

        Dim ppDataFactory As New PaymentPoolDataFactory(sysArgs)

        Dim filterArgs As New FilterArguments
        For Each paramter As IFilterParameter In args.FilterParameters
            ' Parameters with a null or empty field name are skipped. The rest keep their own
            ' table name, unlike the payment-invoice query, which forces its own view name.
            If Not String.IsNullOrEmpty(paramter.FieldName) Then filterArgs.AddParameter(paramter.TableName, paramter.FieldName, paramter.DbType, paramter.FieldValue, paramter.ArithmeticOperator)
        Next
        Return ppDataFactory.GetProductForPoolReport(filterArgs, PaymentPoolExcludedProductReportCriteriaArguments.ReportModeFilter(args))
    End Function
#End Region

#Region "StockTake"
    ''' <summary>
    ''' Reads product stock from vw_StockTakeView. When IncludeEndOfDayStock is set, it then adds
    ''' back the stock and pallets despatched on the current date.
    ''' </summary>
    Public Shared Function GetStockTakeDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As StockTakeCriteriaArguments) As DataTable

        ' The flag is read into a local before RemoveFilters is called with its name. The WHERE
        ' clause is built only after that call.
        Dim includeDespatchedStock As Boolean = args.IncludeEndOfDayStock

        Dim filtersToRemove = New List(Of String)
        filtersToRemove.Add("IncludeEndOfDayStock")
        RemoveFilters(filtersToRemove, args)

        Dim sql = "SELECT ProductId, ProductCode, ProductDescription, Stock, InwardsProduct, " &
                  "BrandID, BrandDescription, LabelTypeID, LabelTypeDescription, ProduceCode, " &
                  "ProduceId, HandlingUnitDescription, HandlingUnitCode, HandlingUnitId, " &
                  "VarietyCode, VarietyId, ProductSizeId, ProductSizeCode, " &
                  "GradeId, GradeCode, ProductGroupCode, ProductGroupID, OrderSizeCode, " &
                  "OrderSizeID, ProductCodeGroup, ProductCodeGroup AS [Stock Take Group], StockTakeGroupPrefix, StockTakeGroupName, [Pallet Count], [Pallet Status] " &
                  "FROM vw_StockTakeView"
        Dim sql2 As String
        Dim where As String
        ' Despite its name, groupBy holds the ORDER BY ProductCode text, and orderBy stays empty
        ' in the call below.
        Dim groupBy As String = " Order by ProductCode "


        Dim orderBy As String = ""
        Dim stockTable As New DataTable
        where = Data.CreateWhereFromArrayList(args)

        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sql, where, groupBy, orderBy)
            stockTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

        If includeDespatchedStock = True Then

            'read stock per product

            sql2 = " SELECT ProductId, DespatchedStock, DespatchedPalletCount FROM vw_ProductDespatchRequiredDate "
            ' Two parameters, d1 and d2, bound DespatchDate to the current local day, from
            ' 00:00:00 through 23:59:59, based on the clock when the report runs.
            Dim filterArgsDespatch = New List(Of IFilterParameter) From {
                                            New FilterParameter("vw_ProductDespatchRequiredDate", "DespatchDate", DbType.DateTime, New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0), ">=", "d1"),
                                            New FilterParameter("vw_ProductDespatchRequiredDate", "DespatchDate", DbType.DateTime, New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59), "<=", "d2")
                                          }
            Dim where2 As String = Data.CreateWhereFromArrayList(filterArgsDespatch)
            Dim stockTable2 As New DataTable
            ' This second query is filtered only by the date window, not by the stock-take
            ' criteria.
            Using cmd2 As DbCommand = Data.CreateCommand(sysArgs, transaction, filterArgsDespatch, sql2, where2, "", "")
                stockTable2 = Data.ExecuteDataTable(sysArgs, transaction, cmd2)
            End Using


            'update the dataset
            For Each productRow As DataRow In stockTable.Rows

                ' Compute sums the product's despatch rows and returns DBNull when none match, so
                ' only products despatched today change. A product with Stock 100 and despatch
                ' rows of 10 and 5 ends with Stock 115. Pallet Count is adjusted the same way, and
                ' the changes exist only in the returned table.
                If Not IsDBNull(stockTable2.Compute("sum(DespatchedStock)", String.Format("ProductID = {0}", productRow.NzInt("ProductId")))) Then
                    productRow("Stock") += stockTable2.Compute("sum(DespatchedStock)", String.Format("ProductID = {0}", productRow.NzInt("ProductId")))
                End If

                If Not IsDBNull(stockTable2.Compute("sum(DespatchedPalletCount)", String.Format("ProductID = {0}", productRow.NzInt("ProductId")))) Then
                    productRow("Pallet Count") += stockTable2.Compute("sum(DespatchedPalletCount)", String.Format("ProductID = {0}", productRow.NzInt("ProductId")))
                End If
            Next
        End If

        Return stockTable

    End Function
#End Region

#Region "ServiceInvoiceSummary"
    ''' <summary>
    ''' Returns service-invoice report rows with spaced, display-friendly column aliases, and adds
    ''' currency columns when forex is on.
    ''' </summary>
    Public Shared Overloads Function GetServiceInvoiceSummaryReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As ServiceInvoiceSummaryReportCriteriaArguments) As DataTable

        Dim defaultCurrencyCode As String = ""
        Dim useForex As Boolean = Registry.AppReg(sysArgs).UseForex
        Dim c As New Currency(sysArgs)
        If c.OpenRecord(Registry.AppReg(sysArgs).DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            defaultCurrencyCode = c.CurrencyCode
        End If

        Dim additionalFields As String = ""

        If useForex Then
            ' As in the despatch report, the default currency code is embedded as a quoted literal
            ' with its single quotes doubled, so every row carries the same [Default Currency
            ' Code].
            additionalFields += ",[CurrencyCode],[ExchangeRate], " & "'" & If(defaultCurrencyCode, "").Replace("'", "''") & "' AS [Default Currency Code], [Total Default Currency]"
        End If


        ' ServiceInvoiceNumber is cast to Int for the output column, while the sort below applies
        ' dbo.fnSortNumericAlpha to the raw value.
        Dim sql As String = "SELECT " &
                       "CAST(ServiceInvoiceNumber AS Int) AS [Service Invoice Number], " &
                       "Quantity, " &
                       "Nett, " &
                       "Gst, " &
                       "Total, " &
                       "DebtorCode AS [Debtor Code], " &
                       "DebtorDescription AS [Debtor Description], " &
                       "Reference, " &
                       "ServiceInvoiceTypeCode AS [Service Invoice Type Code], " &
                       "ServiceInvoiceTypeDescription AS [Service Invoice Type Description], " &
                       "ServiceInvoiceDate AS [Service Invoice Date], " &
                       "SupplierCode AS [Supplier Code], " &
                       "SupplierDescription AS [Supplier Description], " &
                       "ServiceInvoiceStatusDescription AS [Service Invoice Status Description], " &
                       "ServiceInvoiceTemplateCode AS [Service Invoice Template Code], " &
                       "ServiceInvoiceTemplateDescription AS [Service Invoice Template Description], " &
                       "Exported, " &
                       "Description, " &
                       "GstApplicable, " &
                       "ChargeRate, " &
                       "CostRate, " &
                       "CustomerCode AS [Customer Code], " &
                       "CustomerDescription AS [Customer Description], " &
                       "EstimatedArrivalDate AS [Estimated Arrival Date], " &
                       "SourceFacilityCode AS [Source Facility Code], " &
                       "SourceFacilityDescription AS [Source Facility Description], " &
                       "DespatchDate AS [Despatch Date]" &
                       additionalFields &
                       " FROM dbo.vw_ServiceInvoiceReport"

        Dim orderBy As String = " ORDER BY dbo.fnSortNumericAlpha(ServiceInvoiceNumber)"
        Dim groupBy As String = ""
        Dim where = Data.CreateWhereFromArrayList(args)

        Dim table As DataTable

        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
            table = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
        Return table

    End Function
#End Region

#Region "Packaging Transaction"
    ''' <summary>
    ''' Returns packaging stock transactions, newest first. Each row gets a comma-joined list of the
    ''' material's suppliers, and an optional identifying-tag filter can apply.
    ''' </summary>
    Public Shared Overloads Function GetPackagingTransactionReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PackagingTransactionReportCriteriaArguments) As DataTable

        ' A correlated subquery uses FOR XML PATH('') to join ', ' plus each supplier description
        ' linked to the row's PackagingMaterialId. It converts the result to NVARCHAR(MAX) with
        ' .value, then SUBSTRING from position 2 drops the first character: suppliers A and B give
        ' ', A, B' and then ' A, B'. A material with no suppliers yields NULL.
        Dim supplierSubString As String = ", (SELECT  SUBSTRING((SELECT ', ' + PMS.PackagingMaterialSupplierDescription " &
                                                    "FROM dbo.PackagingMaterialSupplier AS PMS " &
                                                    "INNER JOIN dbo.PackagingMaterialToPackagingMaterialSupplier ON PMS.PackagingMaterialSupplierId = dbo.PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialSupplierId  " &
                                                    "WHERE dbo.PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialId = dbo.vw_PackagingTransactionReport.PackagingMaterialId FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 2, 200000)) AS [Supplier Description]"


        Dim sql As String = "SELECT [Transaction Date], [Adjusted Available Stock], [Adjusted In Use], Reference, [Cost Price], [Order Type Code], [Order Type Description], " &
            "[User Name], [Facility Code], [Facility Description], [Packaging Material Code], [Packaging Material Description], [Current Available Stock], [Current In Use], [Packaging Material Type Code], [Packaging Material Type Description], [Quantity Consumed], [Adjustment Reason]" & supplierSubString &
            " FROM dbo.vw_PackagingTransactionReport"
        Dim orderBy As String = " ORDER BY [Transaction Date] DESC"
        Dim groupBy As String = ""
        ' The WHERE clause comes from the helper below rather than straight from
        ' Data.CreateWhereFromArrayList, because the tag filter needs a subquery.
        Dim where = CreateWherePackagingTransactionReport(args)

        Dim table As DataTable

        Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
            table = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
        Return table

    End Function

    ''' <summary>
    ''' Pulls the IdentifyingTagIds parameter out of the filter list and turns its values into an IN
    ''' subquery over the tag link tables. All other filters go through
    ''' Data.CreateWhereFromArrayList as usual.
    ''' </summary>
    Private Shared Function CreateWherePackagingTransactionReport(ByVal filterArgs As IFilterArguments) As String
        Dim filterIdentifyingTagIds As IFilterParameter = Nothing
        ' Only the first parameter named IdentifyingTagIds is used. The loop stops as soon as it
        ' finds one.
        For Each arg As IFilterParameter In filterArgs.FilterParameters
            If arg.FieldName = "IdentifyingTagIds" Then
                filterIdentifyingTagIds = arg
                Exit For
            End If

        Next

        Dim additionalWhere As String = ""
        If filterIdentifyingTagIds IsNot Nothing Then
            ' The parameter is removed from filterArgs.FilterParameters before the standard WHERE
            ' clause is built from that same collection.
            filterArgs.FilterParameters.Remove(filterIdentifyingTagIds)
            Dim tagIds As String = ""
            If filterIdentifyingTagIds.FieldValue.Count > 0 Then

                For Each tagId In filterIdentifyingTagIds.FieldValue
                    Dim tagIdValue As Long
                    ' Only values that parse as Long are kept, so the list holds only digits,
                    ' minus signs and commas: values 12, abc and 7 give 12,7. If none parse, no
                    ' tag condition is added, even though the parameter has already been removed.
                    If Long.TryParse(CStr(tagId), tagIdValue) Then
                        If tagIds <> "" Then tagIds += ","
                        tagIds &= tagIdValue.ToString()
                    End If
                Next
            End If

            ' The subquery matches inventory rows whose material is linked through
            ' PackagingMaterialToPackagingTag to any of the listed IdentifyingTagId values.
            If tagIds <> "" Then
                additionalWhere = String.Format(" vw_PackagingTransactionReport.PackagingMaterialInventoryId in (SELECT PackagingMaterialInventory.PackagingMaterialInventoryId FROM PackagingMaterialInventory INNER JOIN PackagingMaterial ON PackagingMaterialInventory.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN PackagingMaterialToPackagingTag ON PackagingMaterial.PackagingMaterialId = PackagingMaterialToPackagingTag.PackagingMaterialId INNER JOIN IdentifyingTag ON PackagingMaterialToPackagingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId Where IdentifyingTag.IdentifyingTagId in ({0}))", tagIds)
            End If

        End If


        Dim where = Data.CreateWhereFromArrayList(filterArgs)

        ' When the standard WHERE clause is empty, the tag condition gets its own WHERE keyword.
        ' Otherwise it is joined to the existing conditions with AND.
        If additionalWhere <> "" Then
            If where = "" Then
                where = " WHERE " & additionalWhere
            Else
                where &= " AND " & additionalWhere
            End If
        End If


        Return where

    End Function


#End Region

End Class
