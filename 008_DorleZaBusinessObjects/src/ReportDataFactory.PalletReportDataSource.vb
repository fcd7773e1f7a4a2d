' Builds and runs the pallet report query. A fixed column list over dbo.vw_PalletReport is
' extended with optional despatch, allocation, market-hold, temperature and field-pack columns and
' joins, chosen from the criteria arguments and registry settings. The SQL and the where text
' built from the filter parameters are passed by reference to
' GetPalletReportDataSource_CustomizeSQL, which can add market-hold conditions and per-market
' status columns before the command is created and executed. The fetched rows are then grouped per
' pallet and per pack product, their quantities are rebalanced, and the groups are merged into an
' empty copy of the result schema, which is what is returned.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.ComponentModel
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory
#Region "Pallet"
    ''' <summary>
    ''' Uses the given transaction both for the allocated-status registry lookup and for running the
    ''' query. The returned table is a separate table from the one the query filled, with
    ''' PackQuantity and TCEs divided among despatch references and, for pallets counted at pallet
    ''' level, PackQuantityTotal rewritten.
    ''' </summary>
    Public Shared Function GetPalletReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As PalletReportCriteriaArguments) As System.Data.DataTable
        ' Each fragment stays empty unless its option is on, so the concatenation that builds sql
        ' adds nothing for options that are off.
        Dim joinText As String = ""
        Dim selectText As String = ""
        Dim lastDespatchTable As String = ""
        Dim allocatedSelectText As String = ""
        Dim allocatedJoinText As String = ""
        Dim marketHoldsSubQuery As String = ""

        ' The latest-despatch view and the all-despatches view give different column sets: only
        ' the first adds addresses, PalletTemperatureDate and OrderSupplierModule, and only the
        ' second adds PurchaseOrder and OrderDate.
        If args.ShowLatestDespatchOnly Then
            joinText = " LEFT OUTER JOIN dbo.vw_LatestPalletDespatch ON dbo.vw_PalletReport.PalletId = dbo.vw_LatestPalletDespatch.PalletId"
            selectText = ", dbo.vw_LatestPalletDespatch.DespatchRef, " &
                         "dbo.vw_LatestPalletDespatch.CustomerDescription AS DespatchCustomer, " &
                         "dbo.vw_LatestPalletDespatch.EstimatedArrivalDate, " &
                         "dbo.vw_LatestPalletDespatch.DespatchDate, " &
                         "dbo.vw_LatestPalletDespatch.AddressSingleLine, " &
                         "dbo.vw_LatestPalletDespatch.FormattedAddress, " &
                         "dbo.vw_LatestPalletDespatch.CareOf, " &
                         "dbo.vw_LatestPalletDespatch.POBOX, " &
                         "dbo.vw_LatestPalletDespatch.TransportCompanyCode, " &
                         "dbo.vw_LatestPalletDespatch.FruitPerPack, " &
                         "dbo.vw_LatestPalletDespatch.TransportCompanyDescription " &
                         ", dbo.vw_LatestPalletDespatch.TemperatureDate AS PalletTemperatureDate" &
                         ", dbo.vw_LatestPalletDespatch.TruckLoadNumber, dbo.vw_LatestPalletDespatch.TruckLoadDate" &
                         ", dbo.vw_LatestPalletDespatch.OrderSupplierModule"
            ' The name of the joined despatch view is kept so that despatch filters below can be
            ' pointed at whichever view is actually in the FROM clause.
            lastDespatchTable = "dbo.vw_LatestPalletDespatch"
        Else
            joinText = " LEFT OUTER JOIN dbo.vw_PalletReport_DespatchPallet On dbo.vw_PalletReport.PalletId = dbo.vw_PalletReport_DespatchPallet.PalletId "
            selectText = ", vw_PalletReport_DespatchPallet.DespatchRef, " &
                         "dbo.vw_PalletReport_DespatchPallet.CustomerDescription As DespatchCustomer, " &
                         "dbo.vw_PalletReport_DespatchPallet.EstimatedArrivalDate, " &
                         "dbo.vw_PalletReport_DespatchPallet.DespatchDate, " &
                         "dbo.vw_PalletReport_DespatchPallet.CareOf, " &
                         "dbo.vw_PalletReport_DespatchPallet.POBOX, " &
                         "dbo.vw_PalletReport_DespatchPallet.TransportCompanyCode, " &
                         "dbo.vw_PalletReport_DespatchPallet.TransportCompanyDescription, " &
                         "dbo.vw_PalletReport_DespatchPallet.PurchaseOrder, " &
                         "dbo.vw_PalletReport.FruitPerPack, " &
                         "dbo.vw_PalletReport_DespatchPallet.OrderDate " &
                         ", dbo.vw_PalletReport_DespatchPallet.TruckLoadNumber, dbo.vw_PalletReport_DespatchPallet.TruckLoadDate"
            lastDespatchTable = "dbo.vw_PalletReport_DespatchPallet"
        End If

        ' When allocated pallet status is in use, each pallet also gets the despatch reference
        ' from its latest despatch allocation as AllocatedDespatchRef.
        If Registry.AppReg(sysArgs, transaction).UseAllocatedPalletStatus = True Then
            allocatedSelectText = ",dbo.vw_LatestPalletDespatchAllocation.DespatchRef as AllocatedDespatchRef"
            allocatedJoinText = " LEFT OUTER JOIN dbo.vw_LatestPalletDespatchAllocation On dbo.vw_PalletReport.PalletId = dbo.vw_LatestPalletDespatchAllocation.PalletId "
        End If
        If args.ShowMarketHoldsString Then
            ' FOR XML PATH('') joins the pallet's excluded market codes into one string, and
            ' SUBSTRING from position 2 drops the leading comma: codes EU and US give ", EU, US",
            ' which becomes " EU, US".
            marketHoldsSubQuery = ", (SELECT SUBSTRING((SELECT ', ' + PEM.MarketCode FROM vw_PalletExcludedMarkets AS PEM WHERE PEM.PalletId = dbo.vw_PalletReport.PalletId FOR XML PATH('')),2,200000)) AS [MarketHolds] "
        End If
        For Each fp As FilterParameter In args.FilterParameters
            ' These three fields belong to the despatch view rather than to vw_PalletReport, so
            ' their table name is set to the view chosen above before the where text is built.
            If fp.FieldName = "DespatchID" Or fp.FieldName = "DespatchDate" Or fp.FieldName = "OrderDate" Then
                fp.TableName = lastDespatchTable
            End If
        Next

        ' These criteria names go to RemoveFilters before CreateWhereFromArrayList runs, so any
        ' removal happens before the where text is generated from args.
        Dim ex As New List(Of String)
        ex.Add("ShowLatestDespatchOnly")
        ex.Add("ShowLocatedStockOnly")
        ex.Add("MarketId")
        RemoveFilters(ex, args)

        Dim selectTempText As String = ""
        If Registry.AppReg(sysArgs).EnableTemperatures Then
            selectTempText = ", dbo.vw_PalletReport.InwardsReceiptNumber, dbo.vw_PalletReport.TipDate"
        End If
        Dim selectFieldPackText As String = ""
        ' Field pack columns are added only when the feature is enabled and at least one field
        ' pack quality id is selected.
        If Registry.AppReg(sysArgs).EnableFieldPackQuality And args.FieldPackQualityIds.Count > 0 Then
            selectFieldPackText = ", dbo.vw_PalletReport.FieldPackQualityId, dbo.vw_PalletReport.FieldPackQualityCode, dbo.vw_PalletReport.FieldPackQualityDescription, dbo.vw_PalletReport.FieldPackQualityExportCode"
        End If
        ' The optional fragments go after the last fixed column and before FROM. The text " FROM
        ' dbo.vw_PalletReport" must stay exactly as written, because the customization step
        ' searches for it to insert market columns.
        Dim sql As String = "Select dbo.vw_PalletReport.PalletId, dbo.vw_PalletReport.PalletNumber, dbo.vw_PalletReport.FullPalletNumber, dbo.vw_PalletReport.MixedMaterial, " &
                                "dbo.vw_PalletReport.PalletStatusDescription, " &
                                "dbo.vw_PalletReport.PalletTypeCode, dbo.vw_PalletReport.PalletTypeDescription, " &
                                "dbo.vw_PalletReport.FacilityCode, dbo.vw_PalletReport.FacilityDescription, " &
                                "dbo.vw_PalletReport.ProductCode, dbo.vw_PalletReport.ProductDescription, " &
                                "dbo.vw_PalletReport.VarietyCode, dbo.vw_PalletReport.VarietyDescription, " &
                                "dbo.vw_PalletReport.GradeCode, dbo.vw_PalletReport.GradeDescription, " &
                                "dbo.vw_PalletReport.ProduceCode, dbo.vw_PalletReport.ProduceDescription, " &
                                "dbo.vw_PalletReport.HandlingUnitCode, dbo.vw_PalletReport.HandlingUnitDescription, " &
                                "dbo.vw_PalletReport.HandlingUnitTypeCode, dbo.vw_PalletReport.HandlingUnitTypeDescription, " &
                                "dbo.vw_PalletReport.ProductSizeCode, dbo.vw_PalletReport.ProductSizeDescription, " &
                                "dbo.vw_PalletReport.ProductColourCode, dbo.vw_PalletReport.ProductColourDescription, " &
                                "dbo.vw_PalletReport.BrandCode, dbo.vw_PalletReport.BrandDescription, " &
                                "dbo.vw_PalletReport.PickingMethodCode, dbo.vw_PalletReport.LocationRoomCode, " &
                                "dbo.vw_PalletReport.PickingMethodDescription, dbo.vw_PalletReport.LocationRoomDescription, " &
                                "dbo.vw_PalletReport.LocationRowCode, dbo.vw_PalletReport.LocationColumn, " &
                                "dbo.vw_PalletReport.TCEs, " &
                                "CONVERT(DECIMAL(18,3),dbo.vw_PalletReport.PackQuantityTotal) AS PackQuantityTotal, dbo.vw_PalletReport.PackQuantity, " &
                                "dbo.vw_PalletReport.PackProductCode, dbo.vw_PalletReport.PackProductDescription, " &
                                "dbo.vw_PalletReport.PackVarietyCode, dbo.vw_PalletReport.PackVarietyDescription, " &
                                "dbo.vw_PalletReport.PackGradeCode, dbo.vw_PalletReport.PackGradeDescription, " &
                                "dbo.vw_PalletReport.PackProduceCode, dbo.vw_PalletReport.PackProduceDescription, " &
                                "dbo.vw_PalletReport.PackHandlingUnitCode, dbo.vw_PalletReport.PackHandlingUnitDescription, " &
                                "dbo.vw_PalletReport.PackHandlingUnitTypeCode, dbo.vw_PalletReport.PackHandlingUnitTypeDescription, " &
                                "dbo.vw_PalletReport.PackProductSizeCode, dbo.vw_PalletReport.PackProductSizeDescription, " &
                                "dbo.vw_PalletReport.PackProductColourCode, dbo.vw_PalletReport.PackProductColourDescription, " &
                                "dbo.vw_PalletReport.PackBrandCode, dbo.vw_PalletReport.PackBrandDescription, " &
                                "dbo.vw_PalletReport.PackBatchCode, " &
                                "dbo.vw_PalletReport.PackPlantingCode, " &
                                "dbo.vw_PalletReport.PackSupplierModuleCode, dbo.vw_PalletReport.PackSupplierModuleDescription, " &
                                "dbo.vw_PalletReport.PackSupplierCode, dbo.vw_PalletReport.PackSupplierDescription, " &
                                "dbo.vw_PalletReport.PackedOnDate, dbo.vw_PalletReport.HarvestDate, " &
                                "dbo.vw_PalletReport.BestBeforeDate, dbo.vw_PalletReport.DaysSincePacked, " &
                                "dbo.vw_PalletReport.PackPickingMethodCode, dbo.vw_PalletReport.PackPickingMethodDescription, " &
                                "dbo.vw_PalletReport.InwardsProduct, " &
                                "dbo.vw_PalletReport.PackrunId, dbo.vw_PalletReport.PackrunCode, " &
                                "dbo.vw_PalletReport.PackedAtFacilityCode, dbo.vw_PalletReport.PackedAtFacilityDescription, " &
                                "dbo.vw_PalletReport.ActualWeight, dbo.vw_PalletReport.SpecWeight, " &
                                "dbo.vw_PalletReport.PartPallet, dbo.vw_PalletReport.CountUnitsAtPalletLevel, " &
                                "dbo.vw_PalletReport.LabelProductText, dbo.vw_PalletReport.TippedPackrunId as [TippedPackrun], " &
                                "dbo.vw_PalletReport.InwardsReceiptNumber, dbo.vw_PalletReport.TipDate, " &
                                "dbo.vw_PalletReport.QCLot, " &
                                "dbo.vw_PalletReport.MarketerCode as SupplierMarketerCode, " &
                                "dbo.vw_PalletReport.MarketerDescription as SupplierMarketerDescription" & selectText & allocatedSelectText & marketHoldsSubQuery & selectTempText & selectFieldPackText & " " &
                                    "FROM dbo.vw_PalletReport" & joinText & allocatedJoinText

        Dim orderByCondition As String = ""
        Dim groupBy As String = ""

        ' A non-empty where is treated by the customization step as already holding its WHERE
        ' keyword, so later conditions are joined with And.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        'update necessary fields for inwards product 
        SetInwardsProductFilter(sysArgs, args, where)
        ' Passing False means only the subquery form of market holds and market columns is used
        ' here; orderByCondition and groupBy are left empty by that path.
        GetPalletReportDataSource_CustomizeSQL(sql, where, orderByCondition, groupBy, args, sysArgs, False)

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, sql, where,
                                                            orderByCondition, groupBy)
            ' Timer gives seconds since midnight, so the difference written to the console is the
            ' query time in seconds.
            Dim timerS = Timer
            Dim tableSource As System.Data.DataTable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)
            Console.WriteLine($"Time taken: {Timer - timerS}")


            'Tally the market holds into single column
            Dim newSource As System.Data.DataTable = tableSource.Clone
            ' A pallet can come back as several rows, one per pack line and per joined despatch,
            ' so rows are gathered by pallet number before quantities are adjusted.
            For Each palletGroup In tableSource.AsEnumerable.GroupBy(Function(row) row.NzStr("PalletNumber"))

                If palletGroup.Count > 0 Then
                    ' Rebalance quantity so that it results in 1 per pallet record
                    If palletGroup.FirstOrDefault.Item("CountUnitsAtPalletLevel") Then
                        ' The pallet's quantity of 1 is split evenly over its rows. For 3 rows the
                        ' divisor is 1/3; the first two rows get 0.333… and the last gets what
                        ' remains of 1, so the column still sums to exactly 1 despite rounding.
                        Dim divisor As Decimal = 1 / palletGroup.Count
                        Dim qty As Decimal = 1
                        For Each row In palletGroup
                            ' The check compares references, so only the row object that is last
                            ' in the group takes the remainder.
                            If row Is palletGroup.Last Then
                                row.Item("PackQuantityTotal") = qty
                            Else
                                row.Item("PackQuantityTotal") = divisor
                                qty -= divisor
                            End If
                        Next

                        ' Every row of the pallet gets the same TCE share, without a remainder
                        ' adjustment.
                        palletGroup.ToList.ForEach(Sub(row) row.Item("TCEs") = divisor)
                    End If

                    ' The copy is taken after the edits above, so it carries the rebalanced
                    ' values, and later changes to it do not affect tableSource.
                    Dim dt As DataTable = palletGroup.CopyToDataTable

                    ' Counts the distinct despatch references on the pallet's rows. A pallet
                    ' joined to two despatches appears once per despatch, so dividing by this
                    ' count stops its quantities from being counted twice.
                    Dim uniqueRefs As Decimal = (From row In dt
                                                 Select row.NzStr("DespatchRef")).Distinct.Count
                    If uniqueRefs <> 0 Then
                        ' Rows are processed and merged one pack product at a time, so the result
                        ' is ordered by pallet and then by pack product.
                        For Each productGroup In dt.AsEnumerable.GroupBy(Function(row) row.NzStr("PackProductCode"))
                            Dim prodDt As DataTable = productGroup.CopyToDataTable

                            For Each R As DataRow In prodDt.Rows
                                Dim origPackQty As Decimal = R.NzDec("PackQuantityTotal")
                                Dim origTCEs As Decimal = R.NzDec("TCEs")
                                ' PackQuantity is overwritten from PackQuantityTotal, not from its
                                ' own value. For example, a total of 40 with 2 despatch references
                                ' gives 20 on each of the two duplicate rows, which together add
                                ' back up to 40.
                                Dim modPackQty As Decimal = origPackQty / uniqueRefs
                                Dim modTCEs As Decimal = origTCEs / uniqueRefs

                                R.Item("PackQuantity") = modPackQty
                                R.Item("TCEs") = modTCEs
                            Next

                            ' newSource was cloned from tableSource, so it has the same columns
                            ' and the merged rows fit its schema.
                            newSource.Merge(prodDt)
                        Next
                    End If
                End If
            Next

            ' The adjusted copy is returned; tableSource is left with only the pallet-level
            ' rebalancing.
            Return newSource
        End Using

    End Function
    ''' <summary>
    ''' Changes the select text and where text in place. With usePalletReportV2, it appends filter
    ''' conditions, fills the @…Replace placeholders with joins and pivot columns, and adds a PIVOT
    ''' clause. Otherwise it appends a market-hold subquery condition for each selected market and
    ''' inserts a subquery status column for each market before the FROM clause. Both paths end at
    ''' returnhere when no markets are listed.
    ''' </summary>
    Private Shared Sub GetPalletReportDataSource_CustomizeSQL(ByRef selectText As String, ByRef where As String, ByRef orderByCondition As String, ByRef groupByText As String, ByVal args As PalletReportCriteriaArguments, ByVal sysArgs As ISystemArguments, ByVal usePalletReportV2 As Boolean)
        ' This list drives both the market-hold where conditions and whether the Market join is
        ' added.
        Dim marketIds As List(Of Integer) = args.MarketColumnIdsToShow

        ' add pivot for location market columns
        If usePalletReportV2 Then
            Dim marketInnerReplace As String = ""
            Dim marketOuterReplace As String = ""
            Dim marketPivotText As String = ""
            Dim marketFromJoinReplace As String = ""
            Dim palletIndicatorFromJoinReplace As String = ""
            Dim palletTreatmentFromJoinReplace As String = ""

            ' The condition keeps each joined row whose market is one of the selected markets with
            ' UserDefined 2, whose market is missing, or whose market is outside the selection.
            ' With markets 3 and 7 selected, a row for market 3 with UserDefined 1 is dropped, and
            ' a row for market 5 is kept.
            If args.MarketColumnIdsToShow.Count > 0 Then
                ' filter query based on selected markets which are not of UserDefined Value 2 (Ok)
                Dim marketHoldWhereInList As String = $"((Market.MarketId IN ({String.Join(",", marketIds)}) And UserDefined = 2) Or (Market.MarketID Is NULL) OR (Market.MarketId NOT IN ({String.Join(",", marketIds)})))"

                Dim whereBuilder As New System.Text.StringBuilder
                whereBuilder.Append(where)
                ' An empty where gets the WHERE keyword first, and a non-empty one gets And, so
                ' conditions can be added in any combination.
                If whereBuilder.Length > 0 Then
                    whereBuilder.Append(" And ")
                Else
                    whereBuilder.Append(" WHERE ")
                End If
                whereBuilder.Append(marketHoldWhereInList)
                where = whereBuilder.ToString
            End If

            ' The indicator, marketer and treatment filters below follow the same append rule,
            ' each adding one IN list of the selected ids.
            If args.PalletIndicatorTypeIds.Count > 0 Then
                ' filter query based on selected pallet indicator types
                Dim palletIndicatorTypeWhereInList = $"(PalletIndicatorType.PalletIndicatorTypeId IN ({String.Join(",", args.PalletIndicatorTypeIds)}))"
                Dim whereBuilder As New System.Text.StringBuilder

                whereBuilder.Append(where)
                If whereBuilder.Length > 0 Then
                    whereBuilder.Append(" And ")
                Else
                    whereBuilder.Append(" WHERE ")
                End If
                whereBuilder.Append(palletIndicatorTypeWhereInList)
                where = whereBuilder.ToString
            End If

            If args.PalletIndicatorIds.Count > 0 Then
                ' filter query based on selected pallet indicators 
                Dim palletIndicatorWhereInList = $"(PalletIndicator.PalletIndicatorId IN ({String.Join(",", args.PalletIndicatorIds)}))"
                Dim whereBuilder As New System.Text.StringBuilder

                whereBuilder.Append(where)
                If whereBuilder.Length > 0 Then
                    whereBuilder.Append(" And ")
                Else
                    whereBuilder.Append(" WHERE ")
                End If
                whereBuilder.Append(palletIndicatorWhereInList)
                where = whereBuilder.ToString
            End If

            If args.MarketerIds.Count > 0 Then
                ' filter query based on selected marketers
                Dim marketerWhereInList As String = $"(MarketerId IN ({String.Join(",", args.MarketerIds)}))"
                Dim whereBuilder As New System.Text.StringBuilder

                whereBuilder.Append(where)
                If whereBuilder.Length > 0 Then
                    whereBuilder.Append(" And ")
                Else
                    whereBuilder.Append(" WHERE ")
                End If
                whereBuilder.Append(marketerWhereInList)
                where = whereBuilder.ToString
            End If

            If args.PalletTreatmentTypeIds.Count > 0 Then
                ' filter query based on selected pallet treatment type
                Dim palletTreatmentTypeWhereInList As String = $"(PalletTreatmentType.PalletTreatmentTypeId IN ({String.Join(",", args.PalletTreatmentTypeIds)}))"
                Dim whereBuilder As New System.Text.StringBuilder

                whereBuilder.Append(where)
                If whereBuilder.Length > 0 Then
                    whereBuilder.Append(" And ")
                Else
                    whereBuilder.Append(" WHERE ")
                End If
                whereBuilder.Append(palletTreatmentTypeWhereInList)
                where = whereBuilder.ToString
            End If

            ' The where condition and the pivot both refer to Market columns, so the PalletMarket
            ' and Market joins are needed whenever either one is in play.
            If marketIds.Count > 0 OrElse args.ShowMarketColumns Then
                ' only add the following from and join text if any of the following conditions are true
                marketFromJoinReplace = " LEFT OUTER JOIN  PalletMarket ON vw_PalletReport.PalletId = PalletMarket.PalletId LEFT OUTER JOIN  Market ON Market.MarketId = PalletMarket.MarketId"
            End If

            If args.PalletIndicatorTypeIds.Count > 0 OrElse args.PalletIndicatorIds.Count > 0 Then
                ' only add the following from and join text if pallet indicator types or pallet indicators are selected
                palletIndicatorFromJoinReplace = " LEFT OUTER JOIN PalletToPalletIndicator ON vw_PalletReport.PalletId = PalletToPalletIndicator.PalletId LEFT OUTER JOIN PalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN PalletIndicatorType ON PalletIndicatorType.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId"
            End If

            If args.PalletTreatmentTypeIds.Count > 0 Then
                ' only add the following from and join text if any pallet treatment types are selected
                palletTreatmentFromJoinReplace = " LEFT OUTER JOIN PalletTreatment ON vw_PalletReport.PalletId = PalletTreatment.PalletId LEFT OUTER JOIN PalletTreatmentType ON PalletTreatment.PalletTreatmentTypeId = PalletTreatmentType.PalletTreatmentTypeId"
            End If

            If args.ShowMarketColumns Then

                ' When the market list is empty, the Exit through returnhere skips all of the
                ' placeholder replacement below.
                Dim al As List(Of Market) = (New DorleZa.BusinessObjects.Market(sysArgs)).ListAsMarketsByDeletedDate(Now)
                If al.Count = 0 Then GoTo returnhere
                ' The market with ID -1 is left out. The dictionary is keyed by ID, so
                ' ToDictionary would throw an ArgumentException on a repeated ID.
                Dim markets As Dictionary(Of Integer, String) = (From m As Market In al Where CInt(m.ID) <> -1 Select New KeyValuePair(Of Integer, String)(CInt(m.ID), m.MarketCode)).ToDictionary(Function(x As KeyValuePair(Of Integer, String)) x.Key, Function(y As KeyValuePair(Of Integer, String)) y.Value)

                GetMarketColumnInfo(markets, marketInnerReplace, marketOuterReplace, marketPivotText)
            End If

            ' Each placeholder is replaced even when its fragment is empty, so an unused feature
            ' leaves no placeholder text in the SQL.
            selectText = selectText.Replace("@MarketInnerReplace", marketInnerReplace)
            selectText = selectText.Replace("@MarketOuterReplace", marketOuterReplace)
            selectText = selectText.Replace("@MarketFromReplace", marketFromJoinReplace)
            selectText = selectText.Replace("@PalletIndicatorFromReplace", palletIndicatorFromJoinReplace)
            selectText = selectText.Replace("@PalletTreatmentFromReplace", palletTreatmentFromJoinReplace)
            ' The PIVOT clause goes at the very end, after the FROM and the join text that the
            ' placeholders filled in.
            selectText = selectText & marketPivotText

            Return
        End If

        ' The count subquery is zero when the pallet has no PalletMarket row for the market with
        ' UserDefined 0 or 1, so each condition keeps only pallets that are not held for that
        ' market.
        Dim whereTextTemplate As String = "(Select COUNT(PalletMarketId) As Tally FROM dbo.PalletMarket WHERE " &
                          "(MarketId = {0}) And (PalletId = dbo.vw_PalletReport.PalletId) And (UserDefined IN (0,1))) = 0"

        If marketIds.Count > 0 Then
            Dim marketHoldsText As New System.Text.StringBuilder
            marketHoldsText.Append(where)
            For Each marketId As Integer In marketIds
                ' Ids of zero or less add no condition. With marketIds 3, 0 and 7, two conditions
                ' are appended, and if no id is positive the where text is unchanged.
                If marketId > 0 Then
                    If marketHoldsText.Length > 0 Then
                        marketHoldsText.Append(" And ")
                    Else
                        marketHoldsText.Append(" WHERE ")
                    End If

                    marketHoldsText.Append(String.Format(whereTextTemplate, marketId.ToString))
                End If
            Next
            where = marketHoldsText.ToString
        End If

        ' add market columns if required to selected fields
        If args.ShowMarketColumns Then

            Dim al As List(Of Market) = (New DorleZa.BusinessObjects.Market(sysArgs)).ListAsMarketsByDeletedDate(Now)
            If al.Count = 0 Then GoTo returnhere
            Dim markets As Dictionary(Of Integer, String) = (From m As Market In al Where CInt(m.ID) <> -1 Select New KeyValuePair(Of Integer, String)(CInt(m.ID), m.MarketCode)).ToDictionary(Function(x As KeyValuePair(Of Integer, String)) x.Key, Function(y As KeyValuePair(Of Integer, String)) y.Value)

            Dim marketHoldsString As New System.Text.StringBuilder
            marketHoldsString.Append(AddMarketColumns(sysArgs, markets))
            marketHoldsString.Append(" FROM dbo.vw_PalletReport")
            ' Replace puts the market columns just before the FROM clause and keeps the FROM text,
            ' because the inserted string ends with it.
            selectText = Replace(selectText, " FROM dbo.vw_PalletReport", marketHoldsString.ToString)
        End If
returnhere:
    End Sub
    ''' <summary>
    ''' Fills three text fragments for the pivot form of the market columns. The inner select gives
    ''' each market row an OK or Not OK tally, the pivot turns market codes into columns, and the
    ''' outer select defaults missing cells to OK. marketOuterReplace is appended to, so it starts
    ''' from whatever the caller passed.
    ''' </summary>
    Private Shared Sub GetMarketColumnInfo(ByVal marketIds As Dictionary(Of Integer, String), ByRef marketInnerReplace As String, ByRef marketOuterReplace As String, ByRef pivotText As String)

        ' A joined row with no UserDefined value, or with UserDefined 2, counts as OK, and any
        ' other value counts as Not OK.
        marketInnerReplace = ", Market.MarketCode, " & "CASE ISNULL(UserDefined,2) WHEN 2 THEN 'OK' ELSE 'Not OK' " & "END AS Tally"

        ' MIN over the text values picks 'Not OK' whenever one exists, because 'N' sorts before
        ' 'O'. Codes EU and US give " PIVOT (MIN(Tally) FOR MarketCode in ([EU],[US])) p".
        pivotText = String.Format(" PIVOT (MIN(Tally) FOR MarketCode in ([{0}])) p", String.Join("],[", marketIds.Values))

        For Each marketId As KeyValuePair(Of Integer, String) In marketIds
            ' Each market becomes ",ISNULL([EU],'OK') As [EU]", so a pallet with no row for a
            ' market shows OK. The list is built from the same dictionary as the pivot, so the
            ' names match.
            marketOuterReplace = String.Format("{0},ISNULL([{1}],'OK') As [{1}]", marketOuterReplace, marketId.Value)
        Next
    End Sub
    ''' <summary>
    ''' Returns one correlated subquery column per market, each starting with a comma, ready to be
    ''' inserted straight after the last selected column.
    ''' </summary>
    Private Shared Function AddMarketColumns(ByVal sysArgs As ISystemArguments, ByVal marketIds As Dictionary(Of Integer, String)) As String

        Dim marketHoldsText As String = String.Empty
        Dim marketHoldsString As New System.Text.StringBuilder
        For Each marketId As KeyValuePair(Of Integer, String) In marketIds
            ' The column reads OK when the pallet has no PalletMarket row for that market with
            ' UserDefined 0 or 1, and Not OK otherwise. It is named by the market code and
            ' filtered by the market id.
            marketHoldsText = String.Format("(Select Case COUNT(PalletMarketId) When 0 Then 'OK' Else 'Not OK' End As Tally FROM dbo.PalletMarket WHERE " &
                            "(MarketId = {0}) And (PalletId = dbo.vw_PalletReport.PalletId) AND (UserDefined IN (0,1))) As [{1}]", marketId.Key, marketId.Value)
            marketHoldsString.Append(String.Format(",{0}", marketHoldsText))
        Next

        Return marketHoldsString.ToString
    End Function

#End Region
End Class
