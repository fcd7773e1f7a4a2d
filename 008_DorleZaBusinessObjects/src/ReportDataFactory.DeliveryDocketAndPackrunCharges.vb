' Builds the DataTables behind the delivery docket and packrun charges reports. It composes SQL
' text over database views, runs it through the shared CreateCommand and ExecuteDataTable helpers,
' and reshapes the rows in memory. The delivery docket path reads application registry switches
' and picks a view variant. It then sums weights per docket line, collapses pallet-level rows and
' spreads pallet tare across rows. It can also fill pallet indicator and dominant-product columns.
' The primary docket method runs that path and folds several despatches onto the one flagged as
' primary, while the packrun charges method queries a detail view or hands off to the summary
' method, each switching to an actuals view on request.
Imports DorleZa.DapperObjects
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    ''' <summary>
    ''' Returns one row per grouped docket line, with Quantity, Kgs and the weight columns summed in
    ''' SQL. Pallets that count units at pallet level are then collapsed in memory, and tare is
    ''' added to PayeLoadWeight. Removes any IsAllocated entry from args.FilterParameters, so the
    ''' caller's criteria object is changed by this call.
    ''' </summary>
    Public Shared Function GetDeliveryDocketDataSource(sysArgs As ISystemArguments, _
                                           transaction As DbTransaction, _
                                           args As DeliveryDocketCriteriaArguments) As DataTable

        ' Holds extra column names with a leading comma, so the same text can be appended to both
        ' the SELECT list and the GROUP BY list. When it stays empty, both lists are used as
        ' written.
        Dim ReportGroupingKeyFields = ""
        Dim blnUseCalsaVelConsignmentNote, blnUseEvtaLiaDocuments, blnUsePridaRoDocuments, blnUseObreVo, blnUseDalrovel, blnUseWelvafen As Boolean
        Dim EnableDispatchReportLogging As Boolean
        Dim DispatchReportLoggingFolder As String = ""

        ' Registry switches are copied into locals once; ShowOriginalPallets is read separately
        ' when the view is chosen.
        With Registry.AppReg(sysArgs)
            EnableDispatchReportLogging = .EnableDispatchReportLogging
            DispatchReportLoggingFolder = .DispatchReportLoggingFolder
            blnUseCalsaVelConsignmentNote = .UseCalsaVelConsignmentNote
            blnUseEvtaLiaDocuments = .UseEvtaLiaDocuments
            blnUsePridaRoDocuments = .UsePridaRoDocuments
            blnUseObreVo = .UseObreVoDocs
            blnUseDalrovel = .UseDalrovelDocs
            blnUseWelvafen = .UseWelvafenDocs
        End With

        ' Each log write is wrapped so that a failure to write the dispatch log never stops the
        ' report; the failure goes to LogError instead.
        Try

            If EnableDispatchReportLogging = True Then

                ' Despatch ids are written comma-joined, so a request for ids 10 and 11 logs "10,
                ' 11".
                sysArgs.LogErrorToFile(DispatchReportLoggingFolder & "\DispatchDocumentLogFile", True, Now.ToString & " - Fetching Delivery Docket data: DispatchId: " & String.Join(", ", args.DespatchIds) & vbCrLf)

            End If
        Catch ex As Exception

            sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)

        End Try

        ' Only one extra field set applies. Welvafen overrides Dalrovel, which overrides
        ' CalsaVel/EvtaLia, because each assignment replaces the string rather than appending to it.
        If blnUseCalsaVelConsignmentNote Or blnUseEvtaLiaDocuments Then
            ReportGroupingKeyFields = ", Class, Grower, HandlingUnitCode"
        End If
        If blnUseDalrovel Then

            ReportGroupingKeyFields = ", FreightChargeCode, FreightChargeDescription"
        End If

        If blnUseWelvafen Then

            ReportGroupingKeyFields = ", FacilityPhone, FacilityFax, CustomerCode, Comments"

        End If

        ' Only Quantity, Kgs, NettWeight, GrossWeight and PayeLoadWeight are aggregated. Every
        ' other selected column must also appear in the GROUP BY text below. The DeliveryNote CAST
        ' appears in both lists as the same expression, so the grouped and selected values match.
        Dim DeliveryDocketSQLstring As String = "SELECT DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, ChepDocketNumber, Docket2, Docket3, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, DestinationCode, " &
            "DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationRegion, DestinationPostCode, " &
            "DestinationCountry, PalletNumber, CustomerProductNumber, " &
            "CustomerProductDescription, SUM(Quantity) As Quantity, " &
            "TransportCompanyCode, TransportCompanyDescription, " &
            "VendorNumber, VarietyCode, VarietyDescription, PalletTypeDescription, " &
            "PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, " &
            "SourceTown, SourceRegion, SourcePostCode, SourceCountry, " &
            "PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, " &
            "HandlingUnitDescription, FruitPerPack, GradeId, " &
            "GradeDescription, MarketerId, UseDetailsForDespatchDocuments, FruitPerPack, " &
            "CustomerPackingNumber, " &
            "Truck, Driver, BrandCode, LabelProductText, BrandDescription, Instructions, ReportAddress, " &
            "SUM(Kgs) As Kgs, PricePerKg, MarketerDescription, MarketerAddress, " &
            "CountUnitsAtPalletLevel, Weight, PricePerUnit, GardeLinAddress, " &
            "OrderUnitTypeId, PrimaryDespatch, CustomOrderNumber, " &
            "SUM(NettWeight) as NettWeight, SUM(GrossWeight) as GrossWeight, " &
            "SUM(PayeLoadWeight) as PayeLoadWeight, " &
            "PalletTareWeight, AccountNumber, ProduceCode, ProduceDescription, " &
            "IsBin, MarketCode, MarketDescription, DaysToDestination, " &
            "ContainerGrossWeight, ContainerTareWeight, BookingRefNo, " &
            "DeliveryDocketNumber, CustomerDescription, PlantingCode, " &
            "TempRecorder1, TempRecorder2, ContainerNumber, SealNumber, " &
            "ShippingCompanyName, ShipmentTypeDescription, VesselDescription, Voyage, " &
            "DestinationPortDescription, LoadPortDescription, Grower, " &
            "TCEs, SubVarietyCode, Class, HandlingUnitCode, TieredProductDescription," &
            " TieredProductCode, OrderedQuantity, PaymentTerms, TraderCode, " &
            "TraderDescription, BillofLadingComments, TransportTemp, FreightCustomerNumber, " &
            "CAST(DeliveryNote AS VARCHAR(MAX)) AS DeliveryNote, FreightChargeCode, OrderUnitTypeCode, SupplierDescription" &
            ReportGroupingKeyFields &
            " FROM dbo.vw_DeliveryDocket"

        ' GroupText carries the ORDER BY clause and HavingText carries the GROUP BY clause; both
        ' are handed to CreateCommand in that order.
        Dim GroupText As String = "Order by PalletNumber"
        Dim HavingText As String = ""
        HavingText = "GROUP BY DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, ChepDocketNumber, Docket2, Docket3, OrderID, " &
            "OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, DestinationCode, DestinationDescription, " &
            "DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationRegion, DestinationPostCode, DestinationCountry, " &
            "PalletNumber, CustomerProductNumber, CustomerProductDescription, TransportCompanyCode, " &
            "TransportCompanyDescription, VendorNumber, VarietyCode, VarietyDescription, PalletTypeDescription, " &
            "PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, " &
            "SourceTown, SourceRegion, SourcePostCode, SourceCountry, " &
            "PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, " &
            "ProductSizeCode, ProductSizeDescription, HandlingUnitId, " &
            "HandlingUnitDescription, FruitPerPack, GradeId, GradeDescription, " &
            "MarketerId, UseDetailsForDespatchDocuments, FruitPerPack, CustomerPackingNumber, " &
            "Truck, Driver, BrandCode, LabelProductText, BrandDescription, Instructions, ReportAddress, " &
            "PricePerKg, MarketerDescription, MarketerAddress, CountUnitsAtPalletLevel, Weight, PricePerUnit, GardeLinAddress, " &
            "OrderUnitTypeId, PrimaryDespatch, CustomOrderNumber, PalletTareWeight, AccountNumber, " &
            "ProduceCode, ProduceDescription, IsBin, MarketCode, " &
            "MarketDescription, DaysToDestination, " &
            "ContainerGrossWeight, ContainerTareWeight, BookingRefNo, " &
            "DeliveryDocketNumber, CustomerDescription, PlantingCode, " &
            "TempRecorder1, TempRecorder2, ContainerNumber, SealNumber, " &
            "ShippingCompanyName, ShipmentTypeDescription, VesselDescription, Voyage, " &
            "DestinationPortDescription, LoadPortDescription, Grower, " &
            "TCEs, SubVarietyCode, Class, HandlingUnitCode, TieredProductDescription," &
            " TieredProductCode, OrderedQuantity, PaymentTerms, TraderCode, " &
            "TraderDescription, BillofLadingComments, TransportTemp, FreightCustomerNumber," &
            " CAST(DeliveryNote AS VARCHAR(MAX)), FreightChargeCode, OrderUnitTypeCode, SupplierDescription" &
            ReportGroupingKeyFields

        Dim IsAllocated As Boolean = False
        ' Walks the list from the end so RemoveAt does not shift entries still to be visited. Exit
        ' For means only the last IsAllocated entry is removed and the flag is set once.
        For ctr = args.FilterParameters.Count - 1 To 0 Step -1
            'Only remove filter parameter if BOTH original and allocated pallets reports share filter
            If (args.FilterParameters(ctr).FieldName = "IsAllocated") Then
                IsAllocated = True
                args.FilterParameters.RemoveAt(ctr)
                Exit For
            End If
        Next
        ' Build the Where strings
        ' DoCriteria
        Dim WhereText As String = CreateWhereFromArrayList(args)

        ' ShowOriginalPallets takes priority over the IsAllocated filter. The WHERE text is
        ' rewritten too, so any reference in it to the base view points at the same view as the
        ' FROM clause.
        If Registry.AppReg(sysArgs).ShowOriginalPallets Then
            DeliveryDocketSQLstring = DeliveryDocketSQLstring.Replace("vw_DeliveryDocket", "vw_DeliveryDocketOriginals")
            WhereText = WhereText.Replace("vw_DeliveryDocket", "vw_DeliveryDocketOriginals")
        ElseIf IsAllocated Then
            DeliveryDocketSQLstring = DeliveryDocketSQLstring.Replace("vw_DeliveryDocket", "vw_DeliveryDocketAllocated")
            WhereText = WhereText.Replace("vw_DeliveryDocket", "vw_DeliveryDocketAllocated")
        End If

        Dim Report_Data As DataTable
        ' The command is disposed as soon as the DataTable has been filled.
        Using DeliveryDocketitem = CreateCommand(sysArgs,
                                             transaction,
                                             args,
                                             DeliveryDocketSQLstring,
                                             WhereText,
                                             GroupText,
                                             HavingText)
            Report_Data = ExecuteDataTable(sysArgs, transaction, DeliveryDocketitem)
        End Using

        Try
            If EnableDispatchReportLogging = True Then

                sysArgs.LogErrorToFile(DispatchReportLoggingFolder & "\DispatchDocumentLogFile", True, Now.ToString & " - Fetching Delivery Docket data: Complete. " & vbCrLf)

            End If
        Catch ex As Exception

            sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)

        End Try

        Dim Report_Data_Same_Pallets As DataTable

        ' Clone copies the column schema without rows, so the reshaped rows can be loaded into a
        ' table with identical columns.
        Report_Data_Same_Pallets = Report_Data.Clone

        'group report data by units reported at pallet level.
        Dim groupedRows = Report_Data.AsEnumerable().GroupBy(Function(dr) New With {Key .CountUnitsAtPalletLevel = CBool(dr("CountUnitsAtPalletLevel"))})

        ' CBool needs a non-null CountUnitsAtPalletLevel on every row. GroupBy keeps
        ' first-appearance order, so the result holds all rows of one flag value before the other,
        ' and the SQL PalletNumber ordering survives only within each flag group.
        For Each groupedRow In groupedRows

            If groupedRow.Key.CountUnitsAtPalletLevel = True Then

                Try
                    If EnableDispatchReportLogging = True Then

                        sysArgs.LogErrorToFile(DispatchReportLoggingFolder & "\DispatchDocumentLogFile", True, Now.ToString & " - Calculate Units at Pallet Level" & vbCrLf)

                    End If
                Catch ex As Exception

                    sysArgs.LogError("Could not write to Dispatch Document Log filepath:" & ex.Message)

                End Try

                ' Pallet-level rows collapse to one row per pallet, and the other columns come
                ' from the first row. Kgs is summed without rounding: rows of 400.4
                ' and 300.4 give 700.8. Quantity becomes 1 so the pallet counts as a single unit,
                ' and PricePerKg carries the per-unit price.
                For Each group In groupedRow.GroupBy(Function(dr) dr("PalletNumber"))

                    ' Takes every column from the first row of the pallet. Passing True accepts
                    ' the new row, so it starts in the Unchanged state.
                    Dim NewRow As DataRow = Report_Data_Same_Pallets.LoadDataRow(group.First.ItemArray, True)
                    'Add the total kgs of the sub group to the kgs of the first item in the group
                    'this will accumulate total kgs in this group
                    NewRow("Kgs") = group.Sum(Function(dr) CDec(dr("Kgs")))
                    NewRow("PricePerKg") = group.First()("PricePerUnit")
                    NewRow("Quantity") = 1

                Next group

            Else

                ' Rows that do not count units at pallet level are copied one for one, unchanged.
                For Each group In groupedRow
                    Report_Data_Same_Pallets.LoadDataRow(group.ItemArray, True)
                Next

            End If

        Next groupedRow

        ' Spreads each pallet's tare evenly over its rows. For example, a tare of 30 over 3 rows
        ' adds 10 to each, so the pallet's total PayeLoadWeight rises by exactly 30. A collapsed
        ' pallet-level pallet has one row and receives the whole tare. Both columns must be
        ' non-null for CDec.
        For Each grp In Report_Data_Same_Pallets.AsEnumerable().GroupBy(Function(x) x("PalletNumber"))
            For Each rowx In grp
                rowx("PayeLoadWeight") = CDec(rowx("PayeLoadWeight")) + (CDec(rowx("PalletTareWeight")) / grp.Count)
            Next


            'get pallet indicator
            If blnUseObreVo Then
                ' AddColumn is called for every pallet group while this switch is on, not once per
                ' table.
                Report_Data_Same_Pallets.AddColumn("PalletIndicator", "")

                Dim newDataTable As DataTable

                Dim palletIndicatorDataSource As New PalletIndicator(sysArgs)
                ' Only the first returned row's description is used. Pallets with no lookup rows
                ' keep whatever value AddColumn gave the column.
                newDataTable = palletIndicatorDataSource.GetPalletIndicatorforReportByPalletNumber(CStr(grp.Key))
                If newDataTable.Rows.Count > 0 Then
                    For Each item In grp
                        item.Item("PalletIndicator") = CStr(newDataTable.Rows(0).Item("PalletIndicatorDescription"))
                    Next
                End If

            End If

            If blnUsePridaRoDocuments Then

                Dim currentProduct As Product = Nothing

                Dim packList As New List(Of Pack)

                Dim maxPackCount As Integer = 0

                Dim palletDataSource As New Pallet(sysArgs)

                ' Loads the pallet by its number so its packs can be grouped by ProductId below.
                palletDataSource.OpenRecordByPalletNumber(CStr(grp.Key))

                Dim packs = palletDataSource.Packs.GroupBy(Function(p) p.ProductId)

                currentProduct = New Product()
                ' This placeholder record is never applied to rows. If the pallet has no packs,
                ' the pallet's rows keep the values from the view.
                Call currentProduct.OpenRecord(-1)

                If packs.Count > 0 Then
                    ' Picks the product with the most packs. For example, 5 packs of product A and
                    ' 3 of product B give maxPackCount 5 and product A. On a tie, the first group
                    ' in the order of Packs wins, and its first pack supplies the Product.
                    maxPackCount = packs.Max(Function(g) g.Count)

                    currentProduct = packs.Where(Function(g) g.Count = maxPackCount).First.First.Product

                    For Each item In grp
                        ' When the produce groups by product colour, the Variety columns carry the
                        ' colour code and description instead of the variety's own.
                        item("VarietyCode") = If(currentProduct.Produce.GroupByProductColour, currentProduct.ProductColour.ProductColourCode, currentProduct.Variety.VarietyCode)
                        item("VarietyDescription") = If(currentProduct.Produce.GroupByProductColour, currentProduct.ProductColour.ProductColourDescription, currentProduct.Variety.VarietyDescription)
                        item("ProduceCode") = currentProduct.Produce.ProduceCode
                        item("ProduceDescription") = currentProduct.Produce.DescriptionField
                    Next
                End If

            End If

        Next

        ' The reshaped copy is returned; Report_Data is left as queried.
        Return Report_Data_Same_Pallets

    End Function

    ''' <summary>
    ''' Runs the delivery docket query and, when a primary despatch exists, rewrites every row so
    ''' that all despatches print as the primary one. The row count is unchanged, and PalletSpaces
    ''' becomes the combined total across despatches.
    ''' </summary>
    Public Shared Function GetPrimaryDeliveryDocketDataSource(sysArgs As ISystemArguments, _
                                       transaction As DbTransaction, _
                                       args As DeliveryDocketCriteriaArguments) As DataTable
        ' Uses the same args, so the IsAllocated filter handling and the removal it causes apply
        ' here as well.
        Dim datasourceToCombine As DataTable = GetDeliveryDocketDataSource(sysArgs, transaction, args)
        Dim totalPallets As Decimal = 0

        Dim newdatasource As DataTable = datasourceToCombine.Clone

        'get total number of pallets for all despatchs
        For Each group In datasourceToCombine.AsEnumerable.GroupBy(Function(row) row.NzInt("DespatchID"))

            ' Counts each despatch once by reading PalletSpaces from its first row. For example,
            ' despatch 10 with 4 spaces on many rows and despatch 11 with 6 give a total of 10.
            totalPallets += CDec(group(0).Item("PalletSpaces"))

        Next

        ' Stays True only when no row is flagged PrimaryDespatch; that case skips all merging
        ' below.
        Dim isOldProgramDespatch As Boolean = True

        For Each row In datasourceToCombine.Rows
            If CBool(DirectCast(row, DataRow)("PrimaryDespatch")) = True Then 'only do the primary despatch, typically the last one

                isOldProgramDespatch = False
                Exit For

            End If
        Next

        For Each row As DataRow In datasourceToCombine.Rows

            ' Every source row is copied exactly once before any of its columns are overwritten.
            Dim NewRow As DataRow = newdatasource.LoadDataRow(row.ItemArray, True)

            If isOldProgramDespatch = False Then

                ' Takes the first primary row in table order. It is looked up again for each row,
                ' so the same row is found every time.
                Dim itemToAdd As DataRow = (From r In datasourceToCombine.AsEnumerable Where CBool(r("PrimaryDespatch")) = True).FirstOrDefault

                ' Non-primary rows take the primary despatch's id, dates, docket number, source
                ' facility, transport company and destination address, while primary rows keep
                ' their own.
                If CBool(row("PrimaryDespatch")) = False Then
                    NewRow("DespatchID") = CInt(itemToAdd("DespatchID"))
                    NewRow("DespatchDate") = CDate(itemToAdd("DespatchDate"))
                    NewRow("EstimatedArrivalDate") = CDate(itemToAdd("EstimatedArrivalDate"))
                    NewRow("ChepDocketNumber") = itemToAdd("ChepDocketNumber").ToString
                    NewRow("SourceFacilityCode") = itemToAdd("SourceFacilityCode").ToString
                    NewRow("SourceFacilityDescription") = itemToAdd("SourceFacilityDescription").ToString
                    NewRow("TransportCompanyCode") = itemToAdd("TransportCompanyCode").ToString
                    NewRow("TransportCompanyDescription") = itemToAdd("TransportCompanyDescription").ToString
                    NewRow("DestinationStreetNo") = itemToAdd("DestinationStreetNo").ToString
                    NewRow("DestinationRoad") = itemToAdd("DestinationRoad").ToString
                    NewRow("DestinationSuburb") = itemToAdd("DestinationSuburb").ToString
                    NewRow("DestinationTown") = itemToAdd("DestinationTown").ToString
                    NewRow("DestinationPostCode") = itemToAdd("DestinationPostCode").ToString
                    NewRow("DestinationCountry") = itemToAdd("DestinationCountry").ToString

                End If

                ' Every row, primary or not, shows the primary row's OrderNumber as DespatchRef
                ' and the combined pallet spaces across all despatches.
                NewRow("DespatchRef") = itemToAdd("OrderNumber").ToString
                NewRow("PalletSpaces") = totalPallets
                itemToAdd = Nothing

            Else
                ' Without a primary despatch, each row keeps its own despatch header and shows its
                ' own OrderNumber as DespatchRef, with a null handled by NzStr.
                NewRow("DespatchRef") = row.NzStr("OrderNumber")
            End If

        Next


        Return newdatasource
    End Function

    ''' <summary>
    ''' Returns packrun charge detail rows from the pivot view, or from its actuals variant when
    ''' ShowActualInvoicedAmounts is set. In SummaryMode it returns the summary method's result
    ''' instead.
    ''' </summary>
    Public Shared Function GetPackrunChargesReportDataSource(ByVal sysArgs As ISystemArguments,
                                                             ByVal transaction As DbTransaction,
                                                             ByVal args As PackrunChargesReportCriteriaArguments) As DataTable

        ' The summary method is not given the transaction, so in summary mode the query runs
        ' without the caller's transaction.
        If args.SummaryMode = True Then

            Return ReportDataFactory.GetPackrunChargesSummaryReportDataSource(sysArgs, args)

        End If

        Dim WhereText As String
        Dim GroupText As String
        Dim HavingText As String
        Dim strQuery As String
        Dim reportDataSource As DataTable

        Dim CurrencyString As String = ""

        Dim defaultCurrencyCode As String = ""
        Dim sourceAddress = Registry.AppReg(sysArgs)
        Dim blnUseForex As Boolean = sourceAddress.UseForex

        Dim currencyRecord As New Currency(sysArgs)

        If currencyRecord.OpenRecord(sourceAddress.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            defaultCurrencyCode = currencyRecord.CurrencyCode
        End If
        sourceAddress = Nothing


        If blnUseForex Then
            CurrencyString = ",[CurrencyCode],[ExchangeRate]," &
                             " '" & defaultCurrencyCode & "' AS DefaultCurrencyCode"
        End If

        ' The detail query includes the packaging material and packaging material set columns,
        ' which the summary query leaves out.
        strQuery = "SELECT Type, PackrunCode, StartDateTime, ThroughputTypeCode, ThroughputTypeDescription, PackrunChargeTypeDescription, " &
                   "ProductCode, ProductDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, " &
                   "PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSetCode, " &
                   "PackagingMaterialSetDescription, GradeCode, GradeDescription, Quantity, Weight, Rate, Total" &
                   " FROM dbo.vw_PackrunChargesPivotReport"

        GroupText = ""
        HavingText = ""

        ' Build the Where strings
        ' DoCriteria
        WhereText = CreateWhereFromArrayList(args)

        ' Both the FROM clause and the WHERE text switch to the actuals view so their view
        ' references match.
        If args.ShowActualInvoicedAmounts = True Then

            strQuery = strQuery.Replace("vw_PackrunChargesPivotReport", "vw_PackrunChargesPivotReportActuals")
            WhereText = WhereText.Replace("vw_PackrunChargesPivotReport", "vw_PackrunChargesPivotReportActuals")

        End If


        Using delsum = CreateCommand(sysArgs, transaction, args, strQuery, WhereText, GroupText, HavingText)
            ' CommandTimeout is in seconds, so the query may run up to ten minutes before it is
            ' cancelled.
            delsum.CommandTimeout = 600
            reportDataSource = ExecuteDataTable(sysArgs, transaction, delsum)
        End Using

        Return reportDataSource

    End Function

    ''' <summary>
    ''' Returns summarised packrun charge rows, with no packaging material columns, from the summary
    ''' view or its actuals variant. It takes no transaction parameter.
    ''' </summary>
    Public Shared Function GetPackrunChargesSummaryReportDataSource(ByVal sysArgs As ISystemArguments,
                                                                    ByVal args As PackrunChargesReportCriteriaArguments) As DataTable

        Dim WhereText As String
        Dim GroupText As String
        Dim HavingText As String
        Dim strQuery As String
        Dim reportDataSource As DataTable

        Dim CurrencyString As String = ""

        Dim defaultCurrencyCode As String = ""
        Dim sourceAddress = Registry.AppReg(sysArgs)
        Dim blnUseForex As Boolean = sourceAddress.UseForex

        Dim currencyRecord As New Currency(sysArgs)

        If currencyRecord.OpenRecord(sourceAddress.DefaultCurrencyId).Result = IMethodResult.MethodResultStatus.Success Then
            defaultCurrencyCode = currencyRecord.CurrencyCode
        End If
        sourceAddress = Nothing


        If blnUseForex Then
            CurrencyString = ",[CurrencyCode],[ExchangeRate]," &
                             " '" & defaultCurrencyCode & "' AS DefaultCurrencyCode"
        End If

        strQuery = "SELECT Type, PackrunCode, StartDateTime, ThroughputTypeCode, ThroughputTypeDescription, PackrunChargeTypeDescription, " &
                   "ProductCode, ProductDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, " &
                   "GradeCode, GradeDescription, Quantity, Weight, Rate, Total" &
                   " FROM dbo.vw_PackrunChargesPivotReportSummary"

        GroupText = ""
        HavingText = ""

        ' Build the Where strings
        ' DoCriteria

        WhereText = CreateWhereFromArrayList(args)

        ' The WHERE text names the base pivot view, so it is first pointed at the summary view.
        ' This must happen before the actuals replacement, whose search text includes the word
        ' Summary.
        WhereText = WhereText.Replace("vw_PackrunChargesPivotReport", "vw_PackrunChargesPivotReportSummary")

        If args.ShowActualInvoicedAmounts = True Then

            strQuery = strQuery.Replace("vw_PackrunChargesPivotReportSummary", "vw_PackrunChargesPivotReportSummaryActuals")
            WhereText = WhereText.Replace("vw_PackrunChargesPivotReportSummary", "vw_PackrunChargesPivotReportSummaryActuals")

        End If

        ' Nothing is passed as the transaction to both helpers, and the same ten-minute timeout
        ' applies as for the detail query.
        Using delsum = CreateCommand(sysArgs, Nothing, args, strQuery, WhereText, GroupText, HavingText)
            delsum.CommandTimeout = 600
            reportDataSource = ExecuteDataTable(sysArgs, Nothing, delsum)
        End Using

        Return reportDataSource

    End Function

End Class
