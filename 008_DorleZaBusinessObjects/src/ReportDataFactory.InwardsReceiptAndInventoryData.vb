' Builds the SQL behind several reports (inwards receipts, inventory summary, pack listing, order
' summary and supplier payment invoices), runs it through the Data helpers and returns the result
' as a DataTable. Each public function starts from a fixed column list and adds optional column
' fragments that application registry settings switch on. It builds its WHERE text from the
' criteria arguments, then passes the select, where, group and order text to Data.CreateCommand
' and Data.ExecuteDataTable. The SetInwardsProductFilter overloads add an InwardsProduct condition
' to a WHERE string passed by reference. The inventory and pack listing functions take market
' criteria out before the query and apply them afterwards with ApplyMarketFilter, and the invoice
' function merges cost rows into the product rows in memory.
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Enums
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  ''' <summary>
  ''' Produces three SQL fragments for pivoting pallet indicator codes into one column per indicator
  ''' type. For values "A" and "B", pivotText becomes " PIVOT (MIN(PalletIndicatorCode) FOR
  ''' PalletIndicatorTypeCode in ([A],[B])) p", and the outer fragment gains ",ISNULL([A],'') As
  ''' [A],ISNULL([B],'') As [B]" so missing codes come back as empty strings.
  ''' </summary>
  Private Shared Sub GetPalletIndicatorTypeColumnInfo(ByVal palletIndicatorTypeIds As Dictionary(Of Integer, String), ByRef indicatorTypeInnerReplace As String, ByRef indicatorTypeOuterReplace As String, ByRef pivotText As String)
    indicatorTypeInnerReplace = ", PalletIndicatorType.PalletIndicatorTypeCode, PalletIndicator.PalletIndicatorCode"
    pivotText = String.Format(" PIVOT (MIN(PalletIndicatorCode) FOR PalletIndicatorTypeCode in ([{0}])) p", String.Join("],[", palletIndicatorTypeIds.Values))

    For Each idType As KeyValuePair(Of Integer, String) In palletIndicatorTypeIds
      ' The outer fragment is ByRef and is appended to, so whatever the caller passed in stays as
      ' its prefix; a Nothing start formats as an empty string.
      indicatorTypeOuterReplace = String.Format("{0},ISNULL([{1}],'') As [{1}]", indicatorTypeOuterReplace, idType.Value)
    Next
  End Sub

  ''' <summary>
  ''' Adds an InwardsProduct condition to where for the pallet report arguments. A non-empty where
  ''' is assumed to already carry its WHERE keyword, so only " And " plus the bracketed condition is
  ''' added.
  ''' </summary>
  Private Shared Sub SetInwardsProductFilter(ByVal sysArgs As ISystemArguments, ByVal args As IFilterArguments, ByRef where As String)
    Dim criteria As String = ""
    Dim status As YesNoAnyState

    ' The registry setting decides which argument class args is cast to, so args must be that
    ' class, or DirectCast throws InvalidCastException.
    Dim useOptimisedPallet As Boolean = Registry.AppReg(sysArgs).UseOptimisedPalletReport
    If useOptimisedPallet Then
      status = DirectCast(args, OptimisedPalletReportCriteriaArguments).InwardsProduct("=")
    Else
      status = DirectCast(args, PalletReportCriteriaArguments).InwardsProduct("=")
    End If

    ' The column is qualified with the source the chosen report reads from, the CTE for the
    ' optimised report or the view otherwise.
    Dim fromString = If(useOptimisedPallet, "cte_ProductDetails_1", "vw_PalletReport")
    ' Any other state, such as "any", leaves criteria empty, so where is returned unchanged.
    Select Case status
      Case YesNoAnyState.No
        If where.Length = 0 Then
          criteria = String.Format(" WHERE ({0}.InwardsProduct = 0)", fromString)
        Else
          criteria = String.Format("({0}.InwardsProduct = 0)", fromString)
        End If
      Case YesNoAnyState.Yes
        If where.Length = 0 Then
          criteria = String.Format(" WHERE ({0}.InwardsProduct = 1)", fromString)
        Else
          criteria = String.Format("({0}.InwardsProduct = 1)", fromString)
        End If
    End Select

    ' Example: with where " WHERE SupplierId = 3" and status No, the result is " WHERE SupplierId
    ' = 3 And (cte_ProductDetails_1.InwardsProduct = 0)" when optimised; with an empty where it is
    ' just " WHERE (...)".
    If where.Length > 0 AndAlso criteria.Length > 0 Then
      where = where & " And "
    End If

    where = where & criteria
  End Sub

  ''' <summary>
  ''' Returns inwards receipt lines. Optional column groups are added according to registry
  ''' settings, and the query is switched to another view when original pallets or the
  ''' packing-station current view are wanted.
  ''' </summary>
  Public Shared Function GetInwardsReceiptReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InwardsReceiptReportCriteriaArguments, ByVal showCurrent As Boolean) As DataTable
    Dim tempTable As DataTable

    Dim harvestEventColumns As String = ""
    Dim pickRateColumns As String = ""
    Dim palletDorbeRelDocs As String = ""
    Dim shipmentOnInwardsReceipt As String = ""

    If (Registry.AppReg(sysArgs, transaction).UseDorbeRelDocs) Then
      ' Adds the pallet's most recent temperature reading (latest TemperatureDate) as a correlated
      ' subquery per row.
      palletDorbeRelDocs = ", (SELECT TOP (1) TemperatureValues" & vbCrLf &
                             "                FROM dbo.PalletTemperature" & vbCrLf &
                             "                WHERE PalletId = vw_InwardsReceiptReport.PalletId" & vbCrLf &
                             "                ORDER BY TemperatureDate DESC) AS PalletTemperature"
    End If

    If Registry.AppReg(sysArgs, Nothing).UsePickRate And args.PickRateIds.Count >= 0 Then
      pickRateColumns = ", PickRateCode, PickRateDescription, PickRatePayrollCode"
    End If

    If (Registry.AppReg(sysArgs, transaction).UseHarvestEvents) Then
      harvestEventColumns = ", HarvestEventDate"
      ' Scale rebate and identifier columns are added only inside the harvest events setting, so
      ' neither appears unless harvest events are on.
      If (Registry.AppReg(sysArgs, transaction).UseScaleRebates) Then
        harvestEventColumns &= ", PickDateStart, PickDateEnd"
      End If
      If (Registry.AppReg(sysArgs, transaction).UseHarvestEventIdentifier) Then
        harvestEventColumns &= ", HarvestEventCode"
      End If
    End If

    If Registry.AppReg(sysArgs, Nothing).ShipmentOnInwardsReceipt Then
      shipmentOnInwardsReceipt = ", ContainerNumber, Voyage, BookingRefNo, EstimatedDepartureDate, EstimatedArrivalDate, AvailableDate, ContainerReleaseNo, WaybillNumber, TemperatureSetting, VentSetting, HumiditySetting, ContainerTypeCode, ContainerTypeDescription, VesselCode, VesselDescription, ShippingCompanyName, LoadPortCode, LoadPortDescription, DestinationPortCode, DestinationPortDescription, ShipmentTypeDescription, ShipmentTypeCode"
    End If

    ' Each pick type setting adds a code and description pair; the list is joined with a leading
    ' comma only when it has entries.
    Dim pickTypeColumns As New List(Of String)
    If Registry.AppReg(sysArgs).UseRiceDocs Then
      pickTypeColumns.Add("PickTypeCode")
      pickTypeColumns.Add("PickTypeDescription")
    End If
    If Registry.AppReg(sysArgs).PickTypeOnReceipt Then
      pickTypeColumns.Add("ReceiptPickTypeCode")
      pickTypeColumns.Add("ReceiptPickTypeDescription")
    End If

    ' Every optional fragment starts with its own comma, so they can be concatenated straight
    ' after the fixed column list in any combination, including none.
    Dim selectText As String = "Select InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SupplierCode, SupplierDescription, SourceFacilityCode, " &
                               "SourceFacilityDescription, DestinationFacilityCode, DestinationFacilityDescription, PalletNumber, Packs, BatchCode, " &
                               "PlantingCode, SupplierModuleCode, SupplierModuleDescription, ProductCode, ProductDescription, VarietyCode, Weight, " &
                               "InwardsReceiptTypeId, InwardsReceiptTypeDescription, ReceiptedFromCode, ReceiptedFromDescription, Truck, Driver, " &
                               "PalletTypeCode, PalletTypeDescription, ExternalLoadNumber, ExternalLoadRef, " &
                               "IntendedRunTypeCode, IntendedRunTypeDescription, OutwardsOrderNumber, OutwardsPO, DespatchDate, CustomerCode, CustomerDescription, " &
                               "TransportCompanyCode, TransportCompanyDescription, SeasonCode" & ", TransportCost, CreatedDateTime, TCE, VarietyId, SubVarietyCode, SubVarietyDescription" &
                               If(pickTypeColumns.Count > 0, "," & String.Join(",", pickTypeColumns), String.Empty) &
                               pickRateColumns & harvestEventColumns & shipmentOnInwardsReceipt & palletDorbeRelDocs &
                               " FROM dbo.vw_InwardsReceiptReport"

    If Registry.AppReg(sysArgs).ShowOriginalPalletsV2 Then
      selectText = selectText.Replace("vw_InwardsReceiptReport", "vw_InwardsReceiptReportOriginalsV2")
      For Each param As IFilterParameter In args.FilterParameters
        param.TableName = "vw_InwardsReceiptReportOriginalsV2"
      Next param
    End If

    Dim orderBy As String = " ORDER BY ReceiptedDate"

    ' This branch replaces the whole select text, dropping every optional column fragment and any
    ' V2 view swap made above. Because it runs after the V2 block, its TableName assignment is the
    ' one that stays on the filter parameters.
    If Registry.AppReg(sysArgs).UsePackingStationDocs AndAlso showCurrent Then
      ' GroupCount counts distinct pallets that now hold packs received on this row's pallet but
      ' that have since moved to a different pallet.
      selectText = "Select InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SupplierCode, SupplierDescription, SourceFacilityCode, " &
                               "SourceFacilityDescription, DestinationFacilityCode, DestinationFacilityDescription, PalletNumber, " &
                               "TransferredPalletNumber, Packs, BatchCode, SupplierModuleCode, SupplierModuleDescription, ProductCode, " &
                               "ProductDescription, VarietyCode, Weight, ReceiptedFromDescription, PalletTypeDescription, " &
                               "ExternalLoadNumber, ExternalLoadRef, IntendedRunTypeCode, IntendedRunTypeDescription, TransportCost , " &
                               "(SELECT COUNT(DISTINCT Pallet.PalletId)  " &
                               " FROM InwardsReceiptPack INNER JOIN  " &
                               " Pack ON InwardsReceiptPack.PackId = Pack.PackID AND InwardsReceiptPack.PalletId <> Pack.PalletID INNER JOIN  " &
                               " Pallet ON Pack.PalletID = Pallet.PalletId  " &
                               " WHERE (InwardsReceiptPack.PalletId = dbo.vw_InwardsReceiptReportComplete.PalletID)) As GroupCount" &
                               " FROM dbo.vw_InwardsReceiptReportComplete"

      For Each param As IFilterParameter In args.FilterParameters
        param.TableName = "vw_InwardsReceiptReportComplete"
      Next param

      ' Rows whose packs have spread to the most other pallets come first, then newest receipts
      ' and transferred pallet numbers.
      orderBy = " ORDER BY GroupCount DESC,ReceiptedDate DESC,TransferredPalletNumber DESC"
    End If

    Dim groupBy As String = ""

    Dim where As String = Data.CreateWhereFromArrayList(args)

    Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderBy, groupBy)
      ' Command timeout is 200 seconds for this report.
      cmd.CommandTimeout = 200
      tempTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    Return tempTable
  End Function

  ''' <summary>
  ''' Returns inventory grouped by product, supplier, status and related attributes with summed pack
  ''' count, count and weight. Market selection is applied after the query.
  ''' </summary>
  Public Shared Function GetInventorySummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InventorySummaryCriteriaArguments) As DataTable
    Dim tempTable As DataTable
    Dim palletIdColumn As String = ""
    ' The pallet columns are added to both the select and the GROUP BY, so including them splits
    ' each summary row per pallet.
    If args.IncludePalletArgs Then
      palletIdColumn = ", PalletID , PalletNumber"
    End If


    'Get all markets selected from report
    Dim markets As List(Of Object) = args.FilterParameters _
      .Where(Function(param) param.FieldName = "MarketId") _
      .Select(Function(param) param.FieldValue).ToList

    'Define list to store  all marketIds
    Dim marketIds As New List(Of Integer)
    ' Only the first MarketId parameter is used. Its value is enumerated as a collection, and each
    ' element is converted to Integer as it is added.
    If markets.Count > 0 Then
      For Each market As Object In markets(0)
        marketIds.Add(market)
      Next
    End If

    'Do not pass market list as criteria
    Dim ignoreList As New List(Of String)
    ignoreList.Add("MarketId")
    ignoreList.Add("GroupByCriteria")
    RemoveFilters(ignoreList, args)


    Dim marketerBySupplierColumn As String = ""
    If Registry.AppReg(sysArgs).MarketerBySupplier Then
      marketerBySupplierColumn = ", MarketerCode as SupplierMarketCode, MarketerDescription as SupplierMarketerDescription"
    End If

    ' Every non-aggregated column here must also appear in the GROUP BY below. The pallet fragment
    ' is placed through {0} in both.
    Dim selectText As String = String.Format("Select ProductId, SupplierId, BestBeforeDate, PackedOnDate, PackStatusID, GradeCode, ProductDescription, HandlingUnitCode, SupplierModuleCode, ProductSizeCode, ProductColourCode, " &
                               "SupplierModuleId, LabelTypeDescription, LabelTypeID, ProductColourId, ProductSizeId, GradeId, HandlingUnitId, " &
                               "SUM(PackCount) As PackCount, SUM(Count) As Count, SUM(Weight) As Weight, SupplierCode, SupplierDescription, ProductGroupDescription, " &
                               "ProduceDescription, ProduceId, ProductGroupID, Status, OrderSize, PaymentRunNumber, CreatedDate, PackrunCode" & marketerBySupplierColumn &
                               ", " &
                               "PackjobMarketCode, PackjobMarketDescription, Reprint, " &
                               " ReasonForLossID, ReasonForLossCode, FacilityCode, Contract, FruitPerPack {0} FROM vw_InventorySummaryReport ", palletIdColumn)
    Dim groupBy As String =
        String.Format("GROUP BY  ProductId, ProductGroupID, SupplierId, ProduceId, BestBeforeDate, PackedOnDate, PackStatusID, GradeCode, ProductDescription, " &
         "HandlingUnitCode, SupplierModuleCode, ProductSizeCode, ProductColourCode, SupplierModuleId, LabelTypeDescription, LabelTypeID, " &
         "ProductColourId, ProductSizeId, GradeId, HandlingUnitId, SupplierCode, SupplierDescription, ProduceDescription, " &
         "ProductGroupDescription, OrderSize, PaymentRunNumber, Reprint, CreatedDate, PackrunCode, MarketerCode, MarketerDescription, " &
         "PackjobMarketCode, PackjobMarketDescription, Status, ReasonForLossID, ReasonForLossCode, FacilityCode, Contract, FruitPerPack {0}", palletIdColumn)
    Dim orderBy As String = ""

    Dim where As String = Data.CreateWhereFromArrayList(args)
    SetInwardsProductFilter(sysArgs, args, where)
    'include only where palletID > 0
    If args.PalletisedInventoryOnly Then
      ' PalletID > 0 keeps only packs assigned to a pallet; the WHERE keyword is added only when
      ' no criteria exist yet.
      If where.Length > 0 Then
        where &= " And PalletID > 0"
      Else
        where = " WHERE PalletID > 0"
      End If
    End If

    Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, groupBy, orderBy)
      ' Command timeout is 60 seconds for this report.
      cmd.CommandTimeout = 60
      Dim outputTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
      ' When markets were selected, the queried rows are narrowed by ApplyMarketFilter, keyed on
      ' the PalletID column; otherwise the query result is returned as is.
      If marketIds.Count > 0 Then
        tempTable = ReportDataFactory.ApplyMarketFilter(sysArgs, marketIds, outputTable, "PalletID")
      Else
        tempTable = outputTable
      End If
    End Using
    Return tempTable
  End Function

  ''' <summary>
  ''' Same combining rules as the pallet report overload, but the condition names InwardsProduct
  ''' without a table prefix.
  ''' </summary>
  Private Shared Sub SetInwardsProductFilter(ByVal sysArgs As ISystemArguments, ByVal args As InventorySummaryCriteriaArguments, ByRef where As String)
    Dim criteria As String = ""

    Select Case args.InwardsProduct("=")
      Case YesNoAnyState.No
        If where.Length = 0 Then
          criteria = " WHERE (InwardsProduct = 0)"
        Else
          criteria = "(InwardsProduct = 0)"
        End If
      Case YesNoAnyState.Yes
        If where.Length = 0 Then
          criteria = " WHERE (InwardsProduct = 1)"
        Else
          criteria = "(InwardsProduct = 1)"
        End If
    End Select

    If where.Length > 0 AndAlso criteria.Length > 0 Then
      where = where & " And "
    End If

    where = where & criteria
  End Sub

  ''' <summary>
  ''' Returns individual packs from vw_PackListing with optional picker, marketer, pick rate, field
  ''' pack quality and payroll season columns. It uses the same market handling and InwardsProduct
  ''' and palletised filters as the inventory summary.
  ''' </summary>
  Public Shared Function GetPackListingReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PackListingReportCriteriaArguments) As DataTable

    'Get all markets selected from report
    Dim markets As List(Of Object) = args.FilterParameters _
      .Where(Function(param) param.FieldName = "MarketId") _
      .Select(Function(param) param.FieldValue).ToList

    'Define list to store  all marketIds
    Dim marketIds As New List(Of Integer)
    ' As in the inventory summary, only the first MarketId parameter's values are collected, and
    ' the parameter is then removed from args so the SQL does not filter on it.
    If markets.Count > 0 Then
      For Each market As Object In markets(0)
        marketIds.Add(market)
      Next
    End If

    'Do not pass market list as criteria
    Dim ignoreList As New List(Of String)
    ignoreList.Add("MarketId")
    RemoveFilters(ignoreList, args)

    Dim fieldPackColumns As String = ""

    ' Field pack quality columns need both the registry setting and a FieldPackQualityId criterion
    ' value of zero or more.
    If Registry.AppReg(sysArgs, Nothing).EnableFieldPackQuality And args.FieldPackQualityId("=") >= 0 Then
      fieldPackColumns = ", FieldPackQualityCode, FieldPackQualityDescription, FieldPackQualityExportCode"
    End If

    Dim pickRateColumns As String = ""

    ' Pick rate columns need both the registry setting and a PickRateId criterion value of zero or
    ' more.
    If Registry.AppReg(sysArgs, Nothing).UsePickRate And args.PickRateId("=") >= 0 Then
      pickRateColumns = ", PickRateCode, PickRateDescription, PickRatePayrollCode"
    End If

    Dim marketerBySupplierColumn As String = ""
    If Registry.AppReg(sysArgs).MarketerBySupplier Then
      marketerBySupplierColumn = ", MarketerCode as SupplierMarketerCode, MarketerDescription as SupplierMarketerDescription"
    End If

    Dim payrollSeasonColumn As String = ""
    If Registry.AppReg(sysArgs).EnablePayrollExport Then payrollSeasonColumn = ", PayrollSeasonCode as PayrollSeason"

    Dim pickerColumns As String = ""

    If Registry.AppReg(sysArgs).EnablePickers Then
      ' Picker column names containing spaces are bracketed so SQL Server accepts them as
      ' identifiers.
      pickerColumns = ", PickerCode, [Picker First Name], [Picker Last Name], [Picker Payroll Code], [Picker Machine Code], [PickerGroupId], [PickerGroupCode], [PickerGroupDescription]"
    End If

    Dim selectText As String = "Select PackedOnDate, BestBeforeDate, PackStatusID, PalletNumber, ProductID, " &
                               "PackrunID, PackrunCode, PackNumber, SupplierModuleId, SupplierId, ProduceCode, Weight, FruitPerPack, " &
                               "ProductDescription, ProductCode, VarietyId, GradeId, ProduceId, HandlingUnitId, " &
                               "PackTypeId, ProductSizeId, ProductColourId, BrandID, BrandCode, PackStatusDescription, " &
                               "SupplierModuleCode, SupplierCode, PalletID, VarietyCode, GradeCode, HandlingUnitCode, PackTypeCode, " &
                               "ProductSizeCode, ProductColourCode, PalletTypeCode, PalletTypeID, ProductOwnerID, ProductOwnerCode, " &
                               "PackedOrderLineID, Reprint, ReasonForLossID, ReasonForLossCode, FacilityCode" & pickerColumns & marketerBySupplierColumn & pickRateColumns & fieldPackColumns & payrollSeasonColumn &
                               " FROM vw_PackListing"

    Dim groupBy As String = ""
    Dim orderBy As String = ""

    Dim where As String = Data.CreateWhereFromArrayList(args)
    SetInwardsProductFilter(sysArgs, args, where)
    'include only where palletID > 0
    If args.PalletisedInventoryOnly Then
      If where.Length > 0 Then
        where &= " And PalletID > 0"
      Else
        where = " WHERE PalletID > 0"
      End If
    End If
    ' Any failure during the query or market filtering is passed on to the caller.
    Try
      Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, groupBy, orderBy)
        Dim outputTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
        If marketIds.Count > 0 Then
          ' Market filtering is keyed on PalletID, which is always in this select list.
          Return ReportDataFactory.ApplyMarketFilter(sysArgs, marketIds, outputTable, "PalletID")
        Else
          Return outputTable
        End If
      End Using
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Identical in behaviour to the inventory summary overload, written for the pack listing
  ''' argument class.
  ''' </summary>
  Private Shared Sub SetInwardsProductFilter(ByVal sysArgs As ISystemArguments, ByVal args As PackListingReportCriteriaArguments, ByRef where As String)
    Dim criteria As String = ""

    Select Case args.InwardsProduct("=")
      Case YesNoAnyState.No
        If where.Length = 0 Then
          criteria = " WHERE (InwardsProduct = 0)"
        Else
          criteria = "(InwardsProduct = 0)"
        End If
      Case YesNoAnyState.Yes
        If where.Length = 0 Then
          criteria = " WHERE (InwardsProduct = 1)"
        Else
          criteria = "(InwardsProduct = 1)"
        End If
    End Select

    If where.Length > 0 AndAlso criteria.Length > 0 Then
      where = where & " And "
    End If

    where = where & criteria
  End Sub

  ''' <summary>
  ''' Values of OrderSummaryReportCriteriaArguments.ReportByCriteria (0 means not set).
  ''' </summary>
  Public Enum OrderSummaryReportCriteria
    OrderedProduct = 1
    ReplacementProduct = 2 ' value not given by any caller
  End Enum

  ''' <summary>
  ''' Returns order lines from vw_OrderSummaryReport. Currency, transport company and trader columns
  ''' depend on settings, and a filter on IsOrderedProduct is always applied.
  ''' </summary>
  Public Shared Function GetOrderSummaryReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As OrderSummaryReportCriteriaArguments) As DataTable
    Dim tempTable As DataTable

    Dim defaultCurrencyCode As String = ""
    Dim additionalColumns As String = String.Empty

    Dim appRegistry As AppRegistryWraper = Registry.AppReg(sysArgs)

    Dim currencyRecord As New Currency(sysArgs)
    ' The default currency code stays an empty string when the currency record cannot be opened.
    If currencyRecord.OpenRecord(appRegistry.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.OK Then
      defaultCurrencyCode = currencyRecord.CurrencyCode
    End If
    If appRegistry.UseIndicativePricing Then
      additionalColumns = ", IndicativePricePerUnit"
    End If
    If appRegistry.UseForex Then
      ' The code is placed in the SQL as a string literal, with any single quote doubled so it
      ' cannot end the literal early. Example: a code of AB'C becomes 'AB''C' AS
      ' DefaultCurrencyCode.
      additionalColumns = String.Concat(additionalColumns, ",[CurrencyCode],[ExchangeRate], '", If(defaultCurrencyCode, "").Replace("'", "''"), "' AS DefaultCurrencyCode, AmountDefaultCurrency")
    End If
    If appRegistry.ShowTransportCompanyOnOrderSummary Then
      additionalColumns += ", TransportCompanyCode"
    End If
    If appRegistry.EnableTrader Then
      additionalColumns += ", TraderCode, TraderDescription"
    End If
    appRegistry = Nothing

    Dim selectText As String = String.Concat("Select OrderStatusDescription, OrderTypeDescription, OrderUnitTypeCode, CustomerDescription, CustomerCode, " &
                               "ProductCode, ProductDescription, OrderID, OrderNumber, PONumber, VersionNo, OrderDate, RequiredDate, " &
                               "Comment, OrderLineID, LineNumber, Quantity, PricePerUnit, Amount, CustomerGroupDescription, " &
                               "CustomerGroupCode, Priced, FruitPerPack, IsOrderedProduct, DespatchDate, [Order Supplier Module]",
                               additionalColumns,
                               " FROM dbo.vw_OrderSummaryReport")

    Dim orderBy As String = " ORDER BY OrderId"
    Dim groupBy As String = ""

    Dim where As String = Data.CreateWhereFromArrayList(args)
    ' where always ends ready for one more condition, with " WHERE " when empty and " And "
    ' otherwise, because the IsOrderedProduct condition below is always added.
    If where.Length = 0 Then
      where = " WHERE "
    Else
      where += " And "
    End If

    ' Example: ReportByCriteria 1 (OrderedProduct) adds "IsOrderedProduct = 1"; 0 or any other
    ' value adds "IsOrderedProduct = 0".
    Select Case args.ReportByCriteria
      Case OrderSummaryReportCriteria.OrderedProduct
        where += "IsOrderedProduct = 1"
      Case OrderSummaryReportCriteria.ReplacementProduct
        where += "IsOrderedProduct = 0"
      Case Else
        where += "IsOrderedProduct = 0"
    End Select

    Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderBy, groupBy)
      tempTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    Return tempTable
  End Function

  ''' <summary>
  ''' Returns supplier payment invoice lines. Product payment rows come from SQL, and the cost rows
  ''' from GetSupplierPaymentInvoiceCostsDataSource are either appended as their own lines or
  ''' deducted from the matching product line.
  ''' </summary>
  Public Shared Overloads Function GetSupplierPaymentInvoiceDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As SupplierPaymentInvoiceCriteriaArguments) As DataTable
    ' Product size shows fruit per pack instead of the size description when that setting is on;
    ' both are exposed as ProductSize.
    Dim ProductSize As String = ", ProductSizeDescription AS ProductSize"
    If Registry.AppReg(sysArgs).UseFruitPerPackForPaymentSize Then
      ProductSize = ", FruitPerPack AS ProductSize"
    End If

    ' UniqueId joins eight ids with underscores, for example run 5, supplier 12, module 3, packrun
    ' 40, variety 7, grade 2, handling unit 1 and product 99 give "5_12_3_40_7_2_1_99". Cost rows
    ' are matched to product rows on this key. The constant cost-style columns (empty codes, zero
    ' GST, -1 ids, ShowOnInvoice true) give product rows the same columns that ImportRow fills
    ' from cost rows.
    Dim selectText As String = "Select  CAST(PaymentRunId As varchar) + '_' + CAST(SupplierId AS varchar) + '_' + CAST(SupplierModuleId AS varchar) + '_' + CAST(PackrunId AS varchar) + '_' + CAST(VarietyId AS varchar) + '_' + CAST(GradeId AS varchar) + '_' + CAST(HandlingUnitId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId, " &
                               "PaymentRunID, PaymentPoolId, SupplierId, PackrunId, EntityId, PaymentInvoiceId, PaymentRunNumber, StartDate, EndDate, " &
                               "PaymentPoolCode, PaymentPoolDescription, PoolByVariety, PoolByGrade, " &
                               "PoolByHandlingUnit, PoolByProductSize, PoolByProductGroup, InvoiceNumber, InvoiceDate, EntityCode, EntityName, " &
                               "SupplierCode, SupplierDescription, VarietyId, VarietyCode, VarietyDescription, GradeCode, GradeDescription, HandlingUnitCode, " &
                               "HandlingUnitDescription" & ProductSize & ", ProductGroupDescription, ProductDescription, PaymentMethodDescription, " &
                               "'' AS CostTypeCode, '' AS CostTypeDescription, Quantity, Rate, Total, " &
                               "0.00 AS GST, Total AS TotalIncGst, 0 AS LineType, " &
                               "CAST(0 AS BIT) AS GSTApplicable, InvoiceByProduct, ShowCostDetailOnInvoice, 0 AS SortOrder, " &
                               "CAST(1 AS BIT) AS ShowOnInvoice, -1 AS CostTypeId, -1 AS ChargeMethodID, " &
                               "'' AS ChargeMethodDescription, ExternalSupplier, PackrunCode, StartDateTime, GstRegistrationNo, " &
                               "CASE SortOrder WHEN 0 THEN 100 ELSE SortOrder END AS GradeSortOrder, " &
                               "CASE PaymentMethodId WHEN 2 THEN Quantity ELSE Weight END AS Weight, " &
                               "'' As AccountingCode, '' As AccountingDescription, '' AS AccountingTaxType, " &
                               "0.00 AS CostWeight, 0.00 AS RatePerKg " &
                               "FROM dbo.vw_PaymentInvoicePayments"

    Dim orderBy As String = ""
    Dim groupBy As String = ""
    Dim outerWhere As String = Data.CreateWhereFromArrayList(args)

    Dim tempTable As DataTable
    Dim innerTable As DataTable
    Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, outerWhere, orderBy, groupBy)
      tempTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
    End Using

    ' Cost rows are fetched only after the product rows exist, because the loop below edits and
    ' appends to tempTable.
    innerTable = GetSupplierPaymentInvoiceCostsDataSource(sysArgs, transaction, args)

    'Update weight ratio
    Dim rows = tempTable.AsEnumerable().ToList()
    ' Starting from the empty date makes the first cost row trigger a GST rate lookup.
    Dim invoiceDate As Date = Torvovia.Interfaces.Constants.EmptyDateValue
    Dim gstPercent As Decimal = 0

    ' GST and RatePerKg are written on each cost row before it is imported or deducted, so both
    ' the appended copy and the deduction include them.
    For Each row As DataRow In innerTable.Rows
      ' A zero cost weight divides by 1 instead. Example: Total 50 with CostWeight 20 gives 2.5,
      ' and with CostWeight 0 gives 50.
      row("RatePerKg") = row.NzDec("Total") / If(row.NzDec("CostWeight") = 0, 1, row.NzDec("CostWeight"))
      ' The GST rate is looked up again only when the invoice day differs from the previous row's,
      ' so consecutive rows on the same day reuse one lookup.
      If CDate(row("InvoiceDate")).StartOfDay <> invoiceDate Then
        invoiceDate = CDate(row("InvoiceDate")).StartOfDay
        gstPercent = GSTRate.GetGSTRate(invoiceDate, sysArgs)
      End If

      If row.NzInt("GSTApplicable") = 1 Then
        ' Example: Total 200 at a 15 percent rate gives GST 30 and TotalIncGst 230.
        row("GST") = row.NzDec("Total") * (gstPercent / 100)
        row("TotalIncGst") = row.NzDec("Total") + row.NzDec("GST")
      End If

      ' Cost rows not shown on the invoice are taken off the product line that shares their
      ' UniqueId. Shown rows are appended as separate lines.
      If row.NzInt("ShowOnInvoice") <> 1 Then
        Dim uniqueId As String = row.NzStr("UniqueId")
        ' rows was taken before the loop, so it holds only product rows; cost rows imported in
        ' this loop are never matched here, and only the first product row with the key is
        ' adjusted.
        Dim productRow As DataRow = rows.FirstOrDefault(Function(item) item.NzStr("UniqueId") = uniqueId)
        If productRow IsNot Nothing Then
          ' Example: product Total 1000 and Quantity 100, less a hidden cost of 100 with GST 15,
          ' gives Total 885 and Rate 8.85.
          productRow("Total") = productRow.NzDec("Total") - row.NzDec("Total") - row.NzDec("GST")
          productRow("Rate") = productRow.NzDec("Total") / productRow.NzDec("Quantity")
        End If
      Else
        ' ImportRow copies values by matching column names into tempTable, which is why the
        ' product query defines every cost column.
        tempTable.ImportRow(row)
      End If
    Next

    Return tempTable
  End Function

End Class
