' Builds and runs one SQL batch that returns a report with one row per pallet line as a DataTable.
' The shared method first reads the application's feature flags and the switches in args. From
' them it grows two matching column lists, inner aliases and outer names, plus optional join
' fragments. These are formatted into an inner query over temporary tables and an outer SELECT
' that picks the report columns from it. The filter parameters are then made unique and turned
' into WHERE text, and the batch is assembled in a fixed order: create the temp tables, run the
' report, drop the temp tables. After execution, product tags can be appended to the result, and
' the ProductId column is removed before the table is returned.
#Region "Imports..."

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

#End Region

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Public Shared Functions..."

    ''' <summary>
    ''' Shared and stateless: every piece of SQL is built in locals on each call, and no field of
    ''' the class is read or written. The same transaction object is passed to command creation, to
    ''' execution and to both tag lookups. The WHERE text comes from args.FilterParameters, and this
    ''' method renames items in that collection before building it.
    ''' </summary>
    Public Shared Function GetOptimisedPalletReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OptimisedPalletReportCriteriaArguments) As DataTable

        ' These fragments stay empty when their feature is off. String.Format then inserts an
        ' empty string for them, so the generated SQL simply lacks that part instead of holding a
        ' broken clause.
        Dim strTempTable0 As String = String.Empty
        Dim strSourcePalletJoin As String = String.Empty
        Dim strInnerJoin As String = String.Empty
        Dim strWhereSql As String = String.Empty

        Dim strDespatchFromSql As String = ""

        ' strCategoriesInnerSql collects expressions with aliases for the inner SELECT, and
        ' strCategoriesOuterSql collects the matching names for the outer SELECT. Every alias
        ' added to the inner list must also be added to the outer list, or it is computed but
        ' never reaches the DataTable. A name added only to the outer list makes the query fail,
        ' because v has no such column. Each fragment starts with a comma so it can follow the
        ' fixed column lists directly.
        Dim strCategoriesInnerSql As String = ""
        Dim strCategoriesOuterSql As String = ""

        ' These two extend the #tmp_Supplier build in strTempTable2, not the report query itself.
        ' They feed its {0} column slot and its {1} join slot.
        Dim strInnerSupplierJoin As String = ""
        Dim strTempTable2Extension As String = ""

        ' Join fragments for the inner report query. They fill placeholders {1} to {7} of
        ' strInnerSql, after all fixed joins, so their ON clauses can refer to Pallet (the
        ' #tmp_Pallet alias) and to dbo.InwardsReceipt.
        Dim strPickerFromSql As String = ""
        Dim strHarvestEventFromSql As String = ""
        Dim strFieldPackQualityFromSql As String = ""
        Dim strPickRateFromSql As String = ""
        Dim strTreatmentFromSql As String = ""
        Dim strPickTypeFromSql As String = ""

        ' strSql is the outer SELECT and strInnerSql the inner one; strReportSql joins them as
        ' "outer FROM (inner) v".
        Dim strSql As String
        Dim strInnerSql As String
        Dim strReportSql As String

        ' Each of these holds one SELECT ... INTO. 1 builds #tmp_Product, 2 builds #tmp_Supplier,
        ' 3 builds #tmp_POPrice and 4 builds #tmp_Packrun. strTempTable joins them with
        ' strTempTable0 and the #tmp_Pallet build held in strInnerJoin.
        Dim strTempTable3 As String
        Dim strTempTable1 As String
        Dim strTempTable2 As String
        Dim strTempTable4 As String
        Dim strTempTable As String
        Dim strDropTempTable As String
        Dim strConnectionString As String
        Dim strProviderName As String
        Dim strFinalSql As String

        ' Settings object read once; every feature flag below comes from it. It is set to Nothing
        ' once the last flag has been read, so any new flag check must go before that assignment.
        Dim regWrap = Registry.AppReg(sysArgs)

        ' The marketer columns come from #tmp_Supplier, whose build always selects MarketerCode
        ' and MarketerDescription, so no extra join is needed. The inner aliases rename them to
        ' SupplierMarketerCode and SupplierMarketerDescription, which are the names the outer list
        ' uses.
        If regWrap.MarketerBySupplier Then
            strCategoriesInnerSql &= ", MarketerCode As SupplierMarketerCode, MarketerDescription As SupplierMarketerDescription"
            strCategoriesOuterSql &= ", SupplierMarketerCode, SupplierMarketerDescription"
        End If

        ' Sub-variety touches two queries. The extension columns and joins go into the
        ' #tmp_Supplier build, and the code and description names go into both report column
        ' lists. Both joins are INNER, and #tmp_Supplier is inner-joined on BatchId. So while this
        ' flag is on, a batch whose planting has no SubVariety, or whose sub-variety has no group,
        ' drops its pallet lines from the report.
        If regWrap.UseSubVariety Then
            strCategoriesInnerSql &= ", SubVarietyCode, SubVarietyDescription"
            strCategoriesOuterSql &= ", SubVarietyCode, SubVarietyDescription"
            ' The SubVariety join must stay before the SubVarietyGroup join appended just below,
            ' because the group join's ON clause reads dbo.SubVariety.SubVarietyGroupId.
            strInnerSupplierJoin = " INNER JOIN dbo.SubVariety
                                        ON dbo.Planting.SubVarietyId = dbo.SubVariety.SubVarietyId"
            strTempTable2Extension = ", SubVariety.SubVarietyId, SubVariety.SubVarietyCode, SubVariety.SubVarietyDescription"

            strCategoriesInnerSql &= ", SubVarietyGroupCode, SubVarietyGroupDescription"
            strCategoriesOuterSql &= ", SubVarietyGroupCode, SubVarietyGroupDescription"
            strInnerSupplierJoin &= " INNER JOIN dbo.SubVarietyGroup
                                        ON dbo.SubVariety.SubVarietyGroupId = dbo.SubVarietyGroup.SubVarietyGroupId"
            strTempTable2Extension &= ", SubVarietyGroup.SubVarietyGroupId, SubVarietyGroup.SubVarietyGroupCode, SubVarietyGroup.SubVarietyGroupDescription"
        End If

        ' FairTrade is a column of #tmp_Pallet, taken from the pallet line in both build branches,
        ' so this option needs no join.
        If regWrap.UseFairTrade Then
            strCategoriesInnerSql &= ", FairTrade"
            strCategoriesOuterSql &= ", FairTrade"
        End If

        ' The treatment dates come through a LEFT OUTER JOIN on vw_PalletToPalletTreatmentType, so
        ' untreated pallets stay in the report with NULL dates. A pallet with several rows in that
        ' view is repeated once per row. Those extra rows also raise the per-pallet row count that
        ' PackQuantity divides by.
        If regWrap.EnablePalletTreatments Then
            strCategoriesInnerSql &= ", TreatmentStartDate
                                      , TreatmentEndDate
                                      , DaysSinceTreatment"

            strCategoriesOuterSql &= ", TreatmentStartDate
                                           , TreatmentEndDate
                                           , DaysSinceTreatment"

            strTreatmentFromSql = " LEFT OUTER JOIN dbo.vw_PalletToPalletTreatmentType 
                                            ON Pallet.PalletId = dbo.vw_PalletToPallettreatmentType.PalletId"
        End If

        ' Picker columns need the Picker and PickerGroup joins. Both are INNER, so a line whose
        ' PickerId has no Picker, or whose picker has no group, is left out. PayrollCode is
        ' qualified with dbo.Picker because dbo.PickRate also has a PayrollCode when the pick-rate
        ' option is on. The alias PackPickerPayrollCode keeps the two apart in the outer list.
        If regWrap.EnablePickers Then
            strPickerFromSql = " INNER JOIN dbo.Picker 
                                    ON Pallet.PickerId = dbo.Picker.PickerId
                                INNER JOIN dbo.PickerGroup 
                                    ON dbo.PickerGroup.PickerGroupId = dbo.Picker.PickerGroupId"


            strCategoriesInnerSql &= ", PickerCode AS PackPickerCode
                                      , FirstName AS PackPickerFirstName
                                      , LastName AS PackPickerLastName
                                      , dbo.Picker.PayrollCode AS PackPickerPayrollCode
                                      , MachineryCode AS PackPickerMachineryCode
                                      , Contractor AS PackPickerContractor
                                      , PickerGroupCode
                                      , PickerGroupDescription"
            strCategoriesOuterSql &= ", PackPickerCode
                                           , PackPickerFirstName
                                           , PackPickerLastName
                                           , PackPickerPayrollCode
                                           , PackPickerMachineryCode
                                           , PackPickerContractor
                                           , PickerGroupCode
                                           , PickerGroupDescription"

            ' Payroll season is nested under the picker option, because the PayrollSeason join
            ' reads dbo.Picker.PayrollSeasonId. It can only be appended after the picker join
            ' built just above.
            If regWrap.EnablePayrollExport Then
                strPickerFromSql &= " INNER JOIN dbo.PayrollSeason 
                                        ON dbo.PayrollSeason.PayrollSeasonId = dbo.Picker.PayrollSeasonId"
                strCategoriesInnerSql &= ", PayrollSeasonCode AS PackPickerPayrollSeason"
                strCategoriesOuterSql &= ",PackPickerPayrollSeason"

            End If
        End If

        ' Field-pack quality columns. ExportCode is aliased so the outer list can name it
        ' FieldPackQualityExportCode.
        If regWrap.EnableFieldPackQuality And args.FieldPackQualityIds.Count >= 0 Then
            strCategoriesInnerSql &= ", FieldPackQualityCode
                                      , FieldPackQualityDescription
                                      , ExportCode AS FieldPackQualityExportCode"
            strCategoriesOuterSql &= ", FieldPackQualityCode
                                           , FieldPackQualityDescription
                                           , FieldPackQualityExportCode"

            ' INNER JOIN on Pallet.FieldPackQualityId, so when this branch is taken, lines with no
            ' matching FieldPackQuality row are excluded from the report.
            strFieldPackQualityFromSql = " INNER JOIN dbo.FieldPackQuality 
                                             ON Pallet.FieldPackQualityId = dbo.FieldPackQuality.FieldPackQualityId"
        End If


        ' Pick-rate columns. The payroll code is qualified with dbo.PickRate and renamed
        ' PickRatePayrollCode so it does not clash with the picker's PayrollCode. The join on
        ' Pallet.PickRateId is INNER, so lines without a matching pick rate drop out.
        If regWrap.UsePickRate And args.PickRateIds.Count >= 0 Then
            strCategoriesInnerSql &= ", PickRateCode
                                      , PickRateDescription
                                      , dbo.PickRate.PayrollCode AS PickRatePayrollCode"
            strCategoriesOuterSql &= ", PickRateCode
                                           , PickRateDescription
                                           , PickRatePayrollCode"
            strPickRateFromSql = " INNER JOIN dbo.PickRate 
                                     ON Pallet.PickRateId = dbo.PickRate.PickRateId"
        End If

        ' Harvest-event columns with two nested options. PickDateStart/PickDateEnd and
        ' HarvestEventCode are added only when UseHarvestEvents is on as well, whatever their own
        ' flags say.
        If regWrap.UseHarvestEvents Then
            strCategoriesInnerSql &= ", HarvestEventDate"
            strCategoriesOuterSql &= ", HarvestEventDate"

            If regWrap.UseScaleRebates Then
                strCategoriesInnerSql &= ", PickDateStart
                                            , PickDateEnd"
                strCategoriesOuterSql &= ", PickDateStart
                                            , PickDateEnd"
            End If

            If regWrap.UseHarvestEventIdentifier Then
                strCategoriesInnerSql &= ", HarvestEventCode"
                strCategoriesOuterSql &= ", HarvestEventCode"
            End If

            ' Joins HarvestEvent on Pallet.HarvestEventId, a #tmp_Pallet column. The join is
            ' INNER, so lines with no harvest event are excluded whenever this option is on.
            strHarvestEventFromSql = " INNER JOIN dbo.HarvestEvent 
                                         ON Pallet.HarvestEventId = dbo.HarvestEvent.HarvestEventId"
        End If


        ' #tmp_SourcePallet holds one row per dbo.Pallet row. PalletNumber, FullPalletNumber and
        ' AlternatePalletNumber come from the pallet named by SourcePalletId when that id is above
        ' 0, and from the pallet itself otherwise. Example: pallet 7 with SourcePalletId 3 gets
        ' pallet 3's numbers, while pallet 8 with SourcePalletId 0 keeps its own.
        If regWrap.ShowOriginalPalletsV2 Then
            ' This SELECT INTO must run before the #tmp_Pallet build, which joins to it.
            ' strTempTable places strTempTable0 first to meet that order, and the drop script
            ' removes this table only when this text is not empty.
            strTempTable0 = "
                	SELECT 
			            Pallet.PalletId,
			            CASE WHEN dbo.Pallet.SourcePalletId > 0 THEN p.PalletNumber ELSE dbo.Pallet.PalletNumber END AS PalletNumber, 
                        CASE WHEN dbo.Pallet.SourcePalletId > 0 THEN p.FullPalletNumber ELSE dbo.Pallet.FullPalletNumber END AS FullPalletNumber, 
                        CASE WHEN dbo.Pallet.SourcePalletId > 0 THEN p.AlternatePalletNumber ELSE dbo.Pallet.AlternatePalletNumber END AS AlternatePalletNumber
                    
                    INTO #tmp_SourcePallet

	                FROM Pallet 
                        LEFT OUTER JOIN Pallet p 
                            ON Pallet.SourcePalletId = p.PalletId"
            ' Appended to whichever #tmp_Pallet build is chosen below. A non-empty value also
            ' switches on the text replacement that points the number columns at
            ' #tmp_SourcePallet.
            strSourcePalletJoin = " INNER JOIN #tmp_SourcePallet
                                        ON #tmp_SourcePallet.PalletId = dbo.Pallet.PalletId"
        End If

        ' The pick type is taken from the receipt here. dbo.PickType is joined a second time as
        ' PickType_1 so its columns do not clash with the pallet's PickTypeCode and
        ' PickTypeDescription from the fixed join. ReceiptPickTypeId is computed in the inner
        ' query but not listed in the outer one, so it is not in the result.
        If regWrap.PickTypeOnReceipt Then
            strCategoriesInnerSql &= ", dbo.InwardsReceipt.PickTypeId AS ReceiptPickTypeId
                                      , PickType_1.PickTypeCode AS ReceiptPickTypeCode
                                      , PickType_1.PickTypeDescription  AS ReceiptPickTypeDescription"
            strCategoriesOuterSql &= ", ReceiptPickTypeCode
                                           , ReceiptPickTypeDescription"
            ' The ON clause reads dbo.InwardsReceipt, which is in the fixed join list, so this
            ' fragment must come after it. It fills {7}, the last placeholder, and as an INNER
            ' join it drops lines whose receipt pick type has no match.
            strPickTypeFromSql = " INNER JOIN  dbo.PickType as PickType_1 
                                         ON dbo.InwardsReceipt.PickTypeId = PickType_1.PickTypeId"
        End If

        ' Everything after this point reads only args, not the registry settings.
        regWrap = Nothing

        ' Market holds as one text column. The correlated subquery joins all the pallet's excluded
        ' market codes with FOR XML PATH(''), each prefixed by ', ', and SUBSTRING from position 2
        ' drops the first comma. Example: codes A1 and B2 give ', A1, B2', returned as ' A1, B2'
        ' with the leading space kept. A pallet with no rows yields NULL. Characters such as &
        ' come back XML-escaped, because the XML is not read back with value(). Up to 200000
        ' characters are kept.
        If args.ShowMarketHoldsString Then
            strCategoriesInnerSql &= ", (SELECT SUBSTRING((SELECT ', ' + PEM.MarketCode FROM vw_PalletExcludedMarkets AS PEM WHERE PEM.PalletId = Pallet.PalletId FOR XML PATH('')),2,200000)) AS [MarketHolds] "
            strCategoriesOuterSql &= ", MarketHolds "
        End If

        ' Same concatenation pattern as market holds, with each item written as type code, '-',
        ' indicator code. Example: two indicators give ' T1-X, T2-Y'.
        If args.ShowPalletIndicatorString Then
            strCategoriesInnerSql &= ", (SELECT SUBSTRING((SELECT ', ' + PI.PalletIndicatorTypeCode + '-' + PI.PalletindicatorCode FROM vw_PalletIndicators AS PI WHERE PI.PalletId = Pallet.PalletId FOR XML PATH('')),2,200000)) AS [PalletIndicators] "
            strCategoriesOuterSql &= ", PalletIndicators"
        End If

        ' Same pattern for treatments, with each item written as type code, '-', description. It
        ' reads vw_PalletToPalletTreatmentType in a subquery, apart from the LEFT join that
        ' EnablePalletTreatments may add. So it returns one string per pallet and does not
        ' multiply rows.
        If args.ShowPalletTreatmentString Then
            strCategoriesInnerSql &= ", (SELECT SUBSTRING((SELECT ', ' + PT.PalletTreatmentTypeCode + '-' + PT.PalletTreatmentTypeDescription FROM vw_PalletToPalletTreatmentType AS PT WHERE PT.PalletId = Pallet.PalletId FOR XML PATH('')),2,200000)) AS [PalletTreatments] "
            strCategoriesOuterSql &= ", PalletTreatments"
        End If

        ' Despatch data uses the latest-despatch view through a LEFT OUTER JOIN, so pallets with
        ' no despatch stay in the report with NULL despatch columns.
        If args.IncludeDespatchData Then

            strDespatchFromSql = " LEFT OUTER JOIN dbo.vw_LatestPalletDespatchV2 On Pallet.PalletId = dbo.vw_LatestPalletDespatchV2.PalletId"

            ' Every column is qualified with the view name so it cannot clash with columns from
            ' the fixed joins, such as PackjobMarket's MarketCode. Several are renamed:
            ' CustomerCode, CustomerDescription, PONumber, MarketCode and CustomerPackingNumber.
            ' The outer list below must use the new names.
            strCategoriesInnerSql &= ", dbo.vw_LatestPalletDespatchV2.DespatchRef
                                 , dbo.vw_LatestPalletDespatchV2.CustomerCode As DespatchCustomerCode
                                 , dbo.vw_LatestPalletDespatchV2.CustomerDescription As DespatchCustomer
                                 , dbo.vw_LatestPalletDespatchV2.EstimatedArrivalDate
                                 , dbo.vw_LatestPalletDespatchV2.DespatchDate
                                 , dbo.vw_LatestPalletDespatchV2.AddressSingleLine
                                 , dbo.vw_LatestPalletDespatchV2.FormattedAddress
                                 , dbo.vw_LatestPalletDespatchV2.CareOf
                                 , dbo.vw_LatestPalletDespatchV2.POBOX
                                 , dbo.vw_LatestPalletDespatchV2.TransportCompanyCode
                                 , dbo.vw_LatestPalletDespatchV2.TransportCompanyDescription
                                 , dbo.vw_LatestPalletDespatchV2.PONumber As PurchaseOrder
                                 , dbo.vw_LatestPalletDespatchV2.OrderDate
                                 , dbo.vw_LatestPalletDespatchV2.OrderTypeDescription
                                 , dbo.vw_LatestPalletDespatchV2.MarketCode As DespatchMarketCode
                                 , dbo.vw_LatestPalletDespatchV2.MarketDescription
                                 , dbo.vw_LatestPalletDespatchV2.ShipmentTypeCode
                                 , dbo.vw_LatestPalletDespatchV2.ShipmentTypeDescription
                                 , dbo.vw_LatestPalletDespatchV2.DestinationPortCode
                                 , dbo.vw_LatestPalletDespatchV2.DestinationPortDescription
                                 , dbo.vw_LatestPalletDespatchV2.LoadPortCode
                                 , dbo.vw_LatestPalletDespatchV2.LoadPortDescription
                                 , dbo.vw_LatestPalletDespatchV2.ShippingCompany
                                 , dbo.vw_LatestPalletDespatchV2.VesselCode
                                 , dbo.vw_LatestPalletDespatchV2.VesselDescription
                                 , dbo.vw_LatestPalletDespatchV2.Voyage
                                 , dbo.vw_LatestPalletDespatchV2.ChepDocketNumber
                                 , dbo.vw_LatestPalletDespatchV2.Docket2
                                 , dbo.vw_LatestPalletDespatchV2.Docket3
                                 , dbo.vw_LatestPalletDespatchV2.CustomerPackingNumber As CustomerPackagingNumber
                                 , dbo.vw_LatestPalletDespatchV2.CustomOrderNumber
                                 , dbo.vw_LatestPalletDespatchV2.TruckLoadNumber
                                 , dbo.vw_LatestPalletDespatchV2.TruckLoadDate
                                 , dbo.vw_LatestPalletDespatchV2.ContainerDepot
                                 , dbo.vw_LatestPalletDespatchV2.OrderMarketerCode
                                 , dbo.vw_LatestPalletDespatchV2.OrderMarketerDescription
                                 , dbo.vw_LatestPalletDespatchV2.SourceFacilityCode
                                 , dbo.vw_LatestPalletDespatchV2.SourceFacilityDescription
                                 , dbo.vw_LatestPalletDespatchV2.DestinationFacilityCode
                                 , dbo.vw_LatestPalletDespatchV2.DestinationFacilityDescription
                                 , dbo.vw_LatestPalletDespatchV2.OrderSupplierModule"

            ' Outer names matching the inner aliases above. Their order sets the column order in
            ' the DataTable, but each name must match an inner alias exactly.
            strCategoriesOuterSql &= ", DespatchRef
                                      , DespatchCustomerCode
                                      , DespatchCustomer
                                      , EstimatedArrivalDate
                                      , DespatchDate
                                      , AddressSingleLine
                                      , FormattedAddress
                                      , CareOf
                                      , POBOX
                                      , TransportCompanyCode
                                      , TransportCompanyDescription 
                                      , PurchaseOrder
                                      , OrderDate
                                      , OrderTypeDescription
                                      , DespatchMarketCode
                                      , MarketDescription
                                      , ShipmentTypeCode
                                      , ShipmentTypeDescription
                                      , DestinationPortCode
                                      , DestinationPortDescription
                                      , LoadPortCode
                                      , LoadPortDescription
                                      , ShippingCompany
                                      , VesselCode
                                      , VesselDescription
                                      , Voyage
                                      , ChepDocketNumber
                                      , Docket2
                                      , Docket3
                                      , CustomerPackagingNumber
                                      , CustomOrderNumber
                                      , TruckLoadNumber
                                      , TruckLoadDate
                                      , ContainerDepot
                                      , OrderMarketerCode
                                      , OrderMarketerDescription
                                      , SourceFacilityCode
                                      , SourceFacilityDescription
                                      , DestinationFacilityCode
                                      , DestinationFacilityDescription
                                      , OrderSupplierModule"
        End If


        ' Outer SELECT over derived table v. Each name here must exist as an inner column or
        ' alias. Inner columns not named here, such as GrowingMethodCode, AllowMixedMaterial,
        ' PalletStatusID, VarietyId and InwardsReceiptId, are computed but left out of the result.
        ' TipDate is NULL when TippedPackrunId is -1; otherwise it is the tipped packrun's start
        ' time. {0} adds the optional outer names. The @MarketOuterReplace and
        ' @IndicatorTypeOuterReplace tokens are not filled by String.Format and stay in the text
        ' as written.
        strSql = String.Format("SELECT
                                          PalletId
                                        , PalletNumber
                                        , FullPalletNumber
                                        , AlternatePalletNumber
                                        , MixedMaterial
                                        , PalletStatusDescription
                                        , PalletTypeCode
                                        , PalletTypeDescription
                                        , FacilityCode
                                        , FacilityDescription
                                        , PurchasePriceTotal
                                        , ProductId
                                        , ProductCode
                                        , ProductDescription
                                        , FruitLabelCode
                                        , FruitLabelDescription
                                        , FruitLabelPLU
                                        , VarietyCode
                                        , VarietyDescription
                                        , GradeCode
                                        , GradeDescription
                                        , ProduceCode
                                        , ProduceDescription
                                        , HandlingUnitCode
                                        , HandlingUnitDescription
                                        , HandlingUnitTypeCode
                                        , HandlingUnitTypeDescription
                                        , PackTypeCode
                                        , PackTypeDescription
                                        , ProductSizeCode
                                        , ProductSizeDescription
                                        , ProductColourCode
                                        , ProductColourDescription
                                        , BrandCode
                                        , BrandDescription
                                        , PickingMethodCode
                                        , FruitPerPack
                                        , LocationRoomCode
                                        , PickingMethodDescription
                                        , LocationRoomDescription
                                        , LocationRowCode
                                        , LocationColumn
                                        , TCEs
                                        , PackProductId
                                        , PackQuantityTotal
                                        , PackQuantity
                                        , PackProductCode
                                        , PackProductDescription
                                        , PackFruitLabelCode
                                        , PackFruitLabelDescription
                                        , PackFruitLabelPLU
                                        , PackVarietyCode
                                        , PackVarietyDescription
                                        , PackGradeCode
                                        , PackGradeDescription
                                        , PackProduceCode
                                        , PackProduceDescription
                                        , PackHandlingUnitCode
                                        , PackHandlingUnitDescription
                                        , PackHandlingUnitTypeCode
                                        , PackHandlingUnitTypeDescription
                                        , PackPackTypeCode
                                        , PackPackTypeDescription
                                        , PackProductSizeCode
                                        , PackProductSizeDescription
                                        , PackProductColourCode
                                        , PackProductColourDescription
                                        , PackBrandCode
                                        , PackBrandDescription
                                        , PackBatchCode
                                        , PackPlantingCode
                                        , PackPlantingVarietyCode
                                        , PackPlantingVarietyDescription
                                        , PackSupplierModuleCode
                                        , PackSupplierModuleDescription
                                        , PackSupplierCode
                                        , PackSupplierDescription
                                        , CreatedDateTime
                                        , PackedOnDate
                                        , HarvestDate
                                        , BatchHarvestDate
                                        , BestBeforeDate
                                        , DaysSincePacked
                                        , PackPickingMethodCode
                                        , PackPickingMethodDescription
                                        , PackFruitPerPack
                                        , InwardsProduct
                                        , PackrunCode
                                        , PackedAtFacilityCode
                                        , PackedAtFacilityDescription
                                        , ActualWeight
                                        , SpecWeight
                                        , PartPallet
                                        , CountUnitsAtPalletLevel
                                        , LabelProductText
                                        , TippedPackrun
                                        , AllocatedPackrun
                                        , InwardsReceiptNumber
                                        , ExternalLoadNumber
                                        , ExternalLoadRef
                                        , IntendedRunTypeCode
									    , IntendedRunTypeDescription
                                        , CASE WHEN TippedPackrunId = -1 THEN NULL ELSE TipDate END AS TipDate
                                        , PackrunManualKGs
                                        , PackrunManualTippedQty
                                        , PackrunStartDate
                                        , PackrunEndDate
                                        , QCLot
                                        , ISOWeek
                                        , ISOMonth
                                        , ISOYear
                                        , ReceiptedDate
                                        , PackjobMarketCode
                                        , PackjobMarketDescription
                                        , GraderCode
                                        , GraderDescription
                                        , AreaPlanted
                                        , PackMMCount
                                        , MMCount
                                        , ProgrammeCode
                                        , ProgrammeDescription
                                        , PackProgrammeCode
                                        , PackProgrammeDescription
                                        , PlantingGrowingMethodCode
                                        , PlantingGrowingMethodDescription
                                        , SeasonCode
                                        , AlratraSeason
                                        , PackrunTypeDescription
                                        , PickGangCode
                                        , PickGangDescription
                                        , PackrunChargeTypeDescription
                                        , ItemBrandCode
                                        , ItemBrandDescription
                                        , PackItemBrandCode
                                        , PackItemBrandDescription
                                        , CountryOfOriginCode
                                        , CountryOfOriginDescription
                                        , PackCountryOfOriginCode
                                        , PackCountryOfOriginDescription
                                        , ProductGroupCode
                                        , ProductGroupDescription
                                        , PackProductGroupCode
                                        , PackProductGroupDescription
                                        , DefaultSalesPrice
                                        , PackingCost
                                        , PickTypeCode
                                        , PickTypeDescription
                                        , ProductDefaultValue
                                        {0}
                                        @MarketOuterReplace
                                        @IndicatorTypeOuterReplace", strCategoriesOuterSql)


        ' Inner SELECT. If the pallet product has CountUnitsAtPalletLevel = 1, PackQuantity is 1
        ' divided by the pallet's row count in this result; otherwise it is the line Quantity. The
        ' CAST to DECIMAL(18,4) avoids integer division, which would give 0. Example: a pallet
        ' with 4 rows gets 0.25 per row, summing to 1. TCEs use the pack product and are checked
        ' in order. SendToGardeLinAsKg = 1 gives Weight × TCE. FillByWeight = 1 gives Weight /
        ' (spec Weight / TCE), or 0 if either is 0. Otherwise it is Quantity × TCE. Example:
        ' weight 500, spec 10, TCE 2 gives 100.
        strInnerSql = String.Format("
                SELECT 
                    Pallet.PalletId,
                    Pallet.PalletNumber,
                    Pallet.FullPalletNumber,
                    Pallet.AllowMixedMaterial,
                    Pallet.MixedMaterial,
                    Pallet.LocationColumn,
                    CASE 
                        cte_ProductDetails_2.CountUnitsAtPalletLevel 
                    WHEN 
                        1 
                    THEN 
                        1 / CAST((COUNT(cte_ProductDetails_2.ProductId) OVER(Partition BY Pallet.PalletID)) AS DECIMAL(18,4)) 
                    ELSE 
                        Quantity 
                    END AS PackQuantity,
                    Pallet.Quantity AS PackQuantityTotal,
                    Pallet.PackDate AS PackedOnDate,
                    Pallet.HarvestDate,
                    Pallet.Weight As ActualWeight, 
                    Pallet.PartPallet, 
                    Pallet.BestBeforeDate, 
                    Pallet.CreatedDateTime,
                    Pallet.AlternatePalletNumber,
                    DATEDIFF(day, Pallet.PackDate, GETDATE()) AS DaysSincePacked,
                    CAST(DATEPART(ISO_WEEK , Pallet.PackDate) AS INT) AS ISOWeek,
                    CAST(DATEPART(MONTH, Pallet.PackDate) AS INT) AS ISOMonth,
				    CAST(DATEPART(YEAR, Pallet.PackDate) AS INT) AS ISOYear,
                    dbo.PalletStatus.PalletStatusID, 
                    dbo.PalletStatus.PalletStatusDescription, 
                    dbo.PalletType.PalletTypeID, 
                    dbo.PalletType.PalletTypeCode, 
                    dbo.PalletType.PalletTypeDescription, 
                    dbo.PalletType.IsBinPalletType, 
                    dbo.LocationRoom.LocationRoomCode, 
                    dbo.LocationRoom.LocationRoomDescription, 
                    dbo.LocationRow.LocationRowCode, 
                    Facility_1.FacilityId, 
                    Facility_1.FacilityCode, 
                    Facility_1.FacilityDescription, 
                    ISNULL(cte_PurchaseOrderPrice.PurchasePriceTotal, 0) AS PurchasePriceTotal, 
                    cte_ProductDetails_2.ProductId, 
                    cte_ProductDetails_2.ProductCode, 
                    cte_ProductDetails_2.ProductDescription,
                    cte_ProductDetails_2.FruitLabelCode,
                    cte_ProductDetails_2.FruitLabelDescription,
                    cte_ProductDetails_2.FruitLabelPLU,
                    cte_ProductDetails_2.VarietyId, 
                    cte_ProductDetails_2.VarietyCode, 
                    cte_ProductDetails_2.VarietyDescription, 
                    cte_ProductDetails_2.GradeId, 
                    cte_ProductDetails_2.GradeCode, 
                    cte_ProductDetails_2.GradeDescription, 
                    cte_ProductDetails_2.ProduceId, 
                    cte_ProductDetails_2.ProduceCode, 
                    cte_ProductDetails_2.ProduceDescription,                     
                    cte_ProductDetails_2.HandlingUnitId, 
                    cte_ProductDetails_2.HandlingUnitCode, 
                    cte_ProductDetails_2.HandlingUnitDescription,
	                cte_ProductDetails_2.HandlingUnitTypeId,
                    cte_ProductDetails_2.HandlingUnitTypeCode,
                    cte_ProductDetails_2.HandlingUnitTypeDescription,
                    cte_ProductDetails_2.ProductSizeId, 
                    cte_ProductDetails_2.ProductSizeCode, 
                    cte_ProductDetails_2.ProductSizeDescription, 
                    cte_ProductDetails_2.ProductColourId, 
                    cte_ProductDetails_2.ProductColourCode, 
                    cte_ProductDetails_2.ProductColourDescription,                     
                    cte_ProductDetails_2.BrandCode, 
                    cte_ProductDetails_2.BrandDescription, 
                    cte_ProductDetails_2.PickingMethodCode, 
                    cte_ProductDetails_2.PickingMethodDescription, 
                    cte_ProductDetails_2.InwardsProduct, 
                    cte_ProductDetails_2.FruitPerPack, 
                    cte_ProductDetails_2.PackTypeCode, 
                    cte_ProductDetails_2.PackTypeDescription, 
                    cte_ProductDetails_2.GrowingMethodCode AS PackGrowingMethodCode, 
                    cte_ProductDetails_2.GrowingMethodDescription AS PackGrowingMethodDescription,
                    cte_ProductDetails_2.CountUnitsAtPalletLevel, 
                    cte_ProductDetails_2.LabelProductText,
                    cte_ProductDetails_2.MMCount, 
                    cte_ProductDetails_2.ProgrammeCode,
                    cte_ProductDetails_2.ProgrammeDescription,
                    cte_ProductDetails_2.ProductGroupCode,
                    cte_ProductDetails_2.ProductGroupDescription,
                    cte_ProductDetails_2.ItemBrandCode,
                    cte_ProductDetails_2.ItemBrandDescription,
                    cte_ProductDetails_2.CountryOfOriginCode,
                    cte_ProductDetails_2.CountryOfOriginDescription,
                    cte_ProductDetails_1.ProductId AS PackProductId,
                    cte_ProductDetails_1.ProductCode AS PackProductCode, 
                    cte_ProductDetails_1.ProductDescription AS PackProductDescription, 
                    cte_ProductDetails_1.FruitLabelCode AS PackFruitLabelCode,
                    cte_ProductDetails_1.FruitLabelDescription AS PackFruitLabelDescription,
                    cte_ProductDetails_1.FruitLabelPLU AS PackFruitLabelPLU,
                    cte_ProductDetails_1.FruitPerPack AS PackFruitPerPack, 
                    cte_ProductDetails_1.VarietyCode AS PackVarietyCode, 
                    cte_ProductDetails_1.VarietyDescription AS PackVarietyDescription, 
                    cte_ProductDetails_1.GradeCode AS PackGradeCode, 
                    cte_ProductDetails_1.GradeDescription AS PackGradeDescription, 
                    cte_ProductDetails_1.ProduceCode AS PackProduceCode, 
                    cte_ProductDetails_1.ProduceDescription AS PackProduceDescription, 
                    cte_ProductDetails_1.HandlingUnitCode AS PackHandlingUnitCode, 
                    cte_ProductDetails_1.HandlingUnitDescription AS PackHandlingUnitDescription, 
	                cte_ProductDetails_1.HandlingUnitTypeCode AS PackHandlingUnitTypeCode,
                    cte_ProductDetails_1.HandlingUnitTypeDescription AS PackHandlingUnitTypeDescription,
                    cte_ProductDetails_1.ProductSizeCode AS PackProductSizeCode, 
                    cte_ProductDetails_1.ProductSizeDescription AS PackProductSizeDescription, 
                    cte_ProductDetails_1.ProductColourCode AS PackProductColourCode, 
                    cte_ProductDetails_1.ProductColourDescription AS PackProductColourDescription, 
                    cte_ProductDetails_1.BrandCode AS PackBrandCode, 
                    cte_ProductDetails_1.BrandDescription AS PackBrandDescription, 
                    cte_ProductDetails_1.PickingMethodCode AS PackPickingMethodCode, 
                    cte_ProductDetails_1.PickingMethodDescription AS PackPickingMethodDescription, 
                    cte_ProductDetails_1.Weight AS SpecWeight,
                    cte_ProductDetails_1.PackTypeCode AS PackPackTypeCode, 
                    cte_ProductDetails_1.PackTypeDescription AS PackPackTypeDescription, 
                    cte_ProductDetails_1.GrowingMethodCode, 
                    cte_ProductDetails_1.GrowingMethodDescription,
                    cte_ProductDetails_1.MMCount AS PackMMCount, 
                    cte_ProductDetails_1.ProgrammeCode AS PackProgrammeCode,
                    cte_ProductDetails_1.ProgrammeDescription AS PackProgrammeDescription,
                    cte_ProductDetails_1.ProductGroupCode AS PackProductGroupCode,
                    cte_ProductDetails_1.ProductGroupDescription AS PackProductGroupDescription,
                    cte_ProductDetails_1.ItemBrandCode AS PackItemBrandCode,
                    cte_ProductDetails_1.ItemBrandDescription AS PackItemBrandDescription,
                    cte_ProductDetails_1.CountryOfOriginCode AS PackCountryOfOriginCode,
                    cte_ProductDetails_1.CountryOfOriginDescription AS PackCountryOfOriginDescription,
                    cte_ProductDetails_1.DefaultSalesPrice,
                    cte_ProductDetails_1.PackingCost,
                    cte_ProductDetails_1.ProductDefaultValue,
                    CASE 
                        WHEN 
                            cte_ProductDetails_1.SendToGardeLinAsKg = 1 
                        THEN 
                            Pallet.Weight * cte_ProductDetails_1.TCE 
                        WHEN 
                            cte_ProductDetails_1.FillByWeight = 1 
                        THEN
                            CASE WHEN 
                                cte_ProductDetails_1.TCE = 0 OR cte_ProductDetails_1.Weight = 0
                            THEN
                                0
                            ELSE
                                Pallet.Weight / ( cte_ProductDetails_1.Weight / cte_ProductDetails_1.TCE)
                            END
                        ELSE 
                            Pallet.Quantity * cte_ProductDetails_1.TCE 
                    END AS TCEs, 
                    Facility.FacilityCode AS PackedAtFacilityCode, 
                    Facility.FacilityDescription As PackedAtFacilityDescription,                     
                    dbo.InwardsReceipt.InwardsReceiptNumber, 
                    Packrun_1.PackrunId AS TippedPackrunId,
                    Packrun_1.StartDateTime AS TipDate, 
                    Packrun_1.PackrunCode AS TippedPackrun,  
                    Packrun_2.PackrunId AS AllocatedPackrunId,
                    Packrun_2.PackrunCode AS AllocatedPackrun,  
                    Packrun.PackrunCode, 
                    Packrun.Inweight AS PackrunManualKGs, 
                    Packrun.TippedQuantity AS PackrunManualTippedQty, 
                    Packrun.StartDateTime AS PackrunStartDate, 
                    Packrun.EndDateTime AS PackrunEndDate, 
                    Grader.GraderCode,
                    Grader.GraderDescription,
                    PackjobMarket.MarketCode AS PackjobMarketCode,
                    PackjobMarket.MarketDescription AS PackjobMarketDescription,
                    PackrunQCLot.LotNumber AS QCLot,
                    #tmp_Supplier.HarvestDate AS BatchHarvestDate, 
                    #tmp_Supplier.AreaPlanted, 
                    #tmp_Supplier.SeasonCode, 
                    #tmp_Supplier.AlratraSeason,
                    #tmp_Supplier.BatchCode As PackBatchCode,
                    #tmp_Supplier.PlantingCode As PackPlantingCode,
                    #tmp_Supplier.VarietyCode As PackPlantingVarietyCode,
                    #tmp_Supplier.VarietyDescription As PackPlantingVarietyDescription,
                    #tmp_Supplier.SupplierModuleCode As PackSupplierModuleCode,
                    #tmp_Supplier.SupplierModuleDescription As PackSupplierModuleDescription,
                    #tmp_Supplier.SupplierCode As PackSupplierCode,
                    #tmp_Supplier.SupplierDescription As PackSupplierDescription,
                    dbo.InwardsReceipt.ReceiptedDate,
                    dbo.InwardsReceipt.ExternalLoadNumber,
                    dbo.InwardsReceipt.ExternalLoadRef,
                    dbo.IntendedRunType.IntendedRunTypeCode,
					dbo.IntendedRunType.IntendedRunTypeDescription,
                    dbo.PickGang.PickGangCode,
                    dbo.PickGang.PickGangDescription,
                    GrowingMethod_1.Code as PlantingGrowingMethodCode, 
                    GrowingMethod_1.Description as PlantingGrowingMethodDescription,                     
                    Packrun.PackrunTypeDescription, 
                    dbo.PackrunChargeType.PackrunChargeTypeDescription,
                    Pallet.SupplierInwardsReceiptId AS InwardsReceiptId,
                    dbo.PickType.PickTypeCode,
                    dbo.PickType.PickTypeDescription
			        {0}
                    @MarketInnerReplace
                    @IndicatorTypeInnerReplace
                FROM                     
			        #tmp_Pallet AS Pallet  INNER JOIN			
			        dbo.PackJob ON PackJob.PackJobID = Pallet.PackJobId INNER JOIN
			        dbo.Grader ON Grader.GraderID = PackJob.GraderID INNER JOIN
			        dbo.Market AS PackjobMarket ON PackjobMarket.MarketID = PackJob.MarketID INNER JOIN
			        #tmp_Product AS cte_ProductDetails_2 ON Pallet.PalletProductId = cte_ProductDetails_2.ProductId INNER JOIN								
			        #tmp_Product AS cte_ProductDetails_1 ON Pallet.PackProductId = cte_ProductDetails_1.ProductId LEFT OUTER JOIN
			        #tmp_POPrice AS cte_PurchaseOrderPrice ON Pallet.PalletLineId = cte_PurchaseOrderPrice.PalletLineId INNER JOIN
                    #tmp_Packrun AS Packrun_2 ON Pallet.AllocatedPackrunId = Packrun_2.PackrunId INNER JOIN
			        #tmp_Packrun AS Packrun_1 ON Pallet.TippedPackrunId = Packrun_1.PackrunId INNER JOIN
                    #tmp_Packrun AS Packrun ON dbo.PackJob.PackrunID = Packrun.PackrunId INNER JOIN
			        dbo.PackrunQcLot ON Pallet.PackrunQcLotID = PackrunQcLot.PackrunQcLotID INNER JOIN
                    dbo.Facility ON Packrun.FacilityId = dbo.Facility.FacilityId INNER JOIN
                    dbo.LocationRoom ON Pallet.LocationRoomId = dbo.LocationRoom.LocationRoomId INNER JOIN
                    dbo.LocationRow ON Pallet.LocationRowId = dbo.LocationRow.LocationRowId INNER JOIN							  
                    #tmp_Supplier ON Pallet.BatchId = #tmp_Supplier.BatchId INNER JOIN
                    dbo.GrowingMethod AS GrowingMethod_1 ON #tmp_Supplier.GrowingMethodId = GrowingMethod_1.GrowingMethodId INNER JOIN
                    dbo.PalletStatus ON Pallet.PalletStatusId = dbo.PalletStatus.PalletStatusID INNER JOIN
                    dbo.PalletType ON Pallet.PalletTypeId = dbo.PalletType.PalletTypeID INNER JOIN
                    dbo.Facility AS Facility_1 ON Pallet.FacilityId = Facility_1.FacilityId INNER JOIN
                    dbo.InwardsReceipt ON Pallet.SupplierInwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId INNER JOIN
                    dbo.PickGang ON dbo.InwardsReceipt.PickGangId = dbo.PickGang.PickGangId INNER JOIN
                    dbo.PackrunChargeType ON Packrun.PackrunChargeTypeId = dbo.PackrunChargeType.PackrunChargeTypeId INNER JOIN
                    dbo.IntendedRunType ON InwardsReceipt.IntendedRunTypeId = dbo.IntendedRunType.IntendedRunTypeId INNER JOIN
                    dbo.PickType ON PickType.PickTypeId = Pallet.PickTypeId
                    {1} 
                    {2} 
                    {3}
                    {4} 
                    {5}
                    {6}
                    {7}
                    @MarketFromReplace
                    @IndicatorTypeFromReplace
                    @WhereReplace", strCategoriesInnerSql, strPickerFromSql, strFieldPackQualityFromSql, strPickRateFromSql, strHarvestEventFromSql, strDespatchFromSql, strTreatmentFromSql, strPickTypeFromSql)

        ' The outer SELECT reads the inner query as derived table v, so only names listed in
        ' strSql reach the result. In the inner FROM, Pallet means #tmp_Pallet, and the one LEFT
        ' join in the fixed list is the PO price join, where ISNULL turns a missing price into 0.
        ' All the other fixed joins are INNER, so a line shows only if every lookup resolves.
        ' DaysSincePacked counts days to the server's current date. ISOMonth and ISOYear use plain
        ' MONTH and YEAR, not the ISO week.
        strReportSql = String.Format("{0} FROM ({1}) v", strSql, strInnerSql)

        ' These five parameter names and args are given to RemoveFilters before grouping and
        ' before the WHERE text is built. IncludeWriteOff and IncludeDespatchData are also read
        ' directly as args properties in this method to shape the SQL.
        Dim lstParams As New List(Of String)
        lstParams.Add("ShowLatestDespatchOnly")
        lstParams.Add("ShowLocatedStockOnly")
        lstParams.Add("MarketId")
        lstParams.Add("IncludeWriteOff")
        lstParams.Add("IncludeDespatchData")

        RemoveFilters(lstParams, args)

        ' Filters sharing a ParameterName get an index suffix, so the names are distinct before
        ' CreateWhereFromArrayList builds the WHERE text. Example: two 'ProductId' filters become
        ' ProductId_0 and ProductId_1, and a name used once is left as it is.
        Dim groups = args.FilterParameters.GroupBy(Function(fp) fp.ParameterName)

        ' GroupBy builds its groups when first enumerated here. Renaming items inside the loop
        ' therefore does not regroup them or change the Count() already used by the Where.
        For Each grp As IGrouping(Of String, IFilterParameter) In groups.Where(Function(g) g.Count() > 1)
            Dim i As Integer = 0
            For Each item In grp
                item.ParameterName &= String.Format("_{0}", i)
                i += 1
            Next
        Next

        ' Built after RemoveFilters and the renaming, so the WHERE text reflects both.
        strWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        ' Receives the WHERE text built just above, together with sysArgs and args, before the
        ' report SQL is customised.
        SetInwardsProductFilter(sysArgs, args, strWhereSql)

        ' At this point strReportSql still holds every @...Replace token. This call gets it with
        ' the WHERE text, args and sysArgs, and runs before the temp-table SQL is chosen.
        GetOptimisedPalletReportDataSource_CustomizeSQL(strReportSql, strWhereSql, args, sysArgs)

        ' With write-offs, #tmp_Pallet is filled from a UNION of live pallet lines (IsWriteOff 0,
        ' real PalletLineID) and written-off lines (IsWriteOff 1, PalletLineID 0). For written-off
        ' rows, PalletStatusId is replaced by the value 6 formatted in here. UNION drops rows that
        ' match in every column. Since written-off rows all have PalletLineID 0, two written-off
        ' lines with equal values on the same day become one row. Their LEFT join to #tmp_POPrice
        ' finds no price unless a PalletLine has id 0, so their PurchasePriceTotal is 0.
        If args.IncludeWriteOff Then
            ' DATEADD(dd, 0, DATEDIFF(dd, 0, CreatedDateTime)) counts whole days from day 0 and
            ' adds them back, which drops the time. A line created at 14:35 gets midnight of the
            ' same day. Both branches do this, so the report's CreatedDateTime never carries a
            ' time.
            strInnerJoin = String.Format("
                SELECT	
                    v.PalletLineID, dbo.Pallet.PalletId, v.ProductId AS PackProductId, v.Quantity, v.Weight, v.BatchId, v.PackJobId, v.PackrunQcLotId, v.CreatedDateTime,
                    v.PickerId, v.PickRateId, v.FieldPackQualityId, v.PackDate, v.DisplayUntilDate, v.BestBeforeDate, v.HarvestDate,
                    Pallet.PalletNumber, Pallet.FullPalletNumber, AllowMixedMaterial, PartPallet, MixedMaterial, TippedPackrunId, AllocatedPackrunId, 
                    LocationColumn, HarvestEventId, InwardsReceiptId, Pallet.ProductId AS PalletProductId, Pallet.PalletTypeId, Pallet.FacilityId,
                    Pallet.LocationRoomId, Pallet.LocationRowId, Pallet.AlternatePalletNumber, Pallet.PickTypeId,
                    CASE v.IsWriteOff WHEN 1 THEN {0} ELSE PalletStatusId END AS PalletStatusId, FairTrade, SupplierInwardsReceiptId

                INTO #tmp_Pallet

                FROM 
                    (
                        SELECT		
                            PalletLineID, PalletId, ProductId, Quantity, Weight, BatchId, PackJobId, PackrunQcLotId, PickerId, 
                            PickRateId, FieldPackQualityId, PackDate, DisplayUntilDate, BestBeforeDate, HarvestDate, 
                             DATEADD(dd, 0, DATEDIFF(dd, 0, CreatedDateTime)) AS CreatedDateTime, FairTrade, 0 AS IsWriteOff, SupplierInwardsReceiptId

                        FROM dbo.PalletLine    

                        UNION

                        SELECT		
                            0 AS PalletLineID, PalletId, ProductId, Quantity, Weight, BatchId, PackJobId, PackrunQcLotId, 
                            PickerId, PickRateId, FieldPackQualityId, PackDate, DisplayUntilDate, BestBeforeDate, HarvestDate,
                            DATEADD(dd, 0, DATEDIFF(dd, 0, CreatedDateTime)) AS CreatedDateTime, FairTrade, 1 AS IsWriteOff, SupplierInwardsReceiptId
		                
                        FROM dbo.WriteOffPalletLine
                       
                    ) AS v 
                        INNER JOIN dbo.Pallet 
                            ON v.PalletId = dbo.Pallet.PalletId ", (6).ToString()) & strSourcePalletJoin
        Else
            ' Without write-offs, #tmp_Pallet has one row per PalletLine joined to its pallet, so
            ' pallets without lines are absent. Either branch must supply every column the report
            ' query reads from #tmp_Pallet. PackProductId is the line's product and
            ' PalletProductId the pallet's; they drive the two separate #tmp_Product joins.
            strInnerJoin = "
                SELECT	
                    PalletLine.PalletLineID, Pallet.PalletId, PalletLine.ProductId AS PackProductId, Quantity, Weight, BatchId, PackJobId, PackrunQcLotId,
                    DATEADD(dd, 0, DATEDIFF(dd, 0, PalletLine.CreatedDateTime)) AS CreatedDateTime, PickerId, PickRateId, FieldPackQualityId, PackDate, 
                    DisplayUntilDate, BestBeforeDate, HarvestDate, Pallet.PalletNumber, Pallet.FullPalletNumber, Pallet.AlternatePalletNumber, 
                    AllowMixedMaterial, PartPallet, MixedMaterial, TippedPackrunId, AllocatedPackrunId, PalletStatusId, LocationColumn, HarvestEventId, InwardsReceiptId, 
                    Pallet.ProductId AS PalletProductId, PalletTypeId, Pallet.FacilityId, Pallet.LocationRoomId, LocationRowId, PalletLine.FairTrade, PalletLine.SupplierInwardsReceiptId, Pallet.PickTypeId

                INTO #tmp_Pallet

                FROM dbo.Pallet 
                     INNER JOIN dbo.PalletLine 
                         ON dbo.Pallet.PalletId = dbo.PalletLine.PalletId " & strSourcePalletJoin
        End If

        ' Runs only when the source-pallet join is present, and swaps the number columns to the
        ' #tmp_SourcePallet versions by plain text replacement. 'Pallet.PalletNumber' becomes
        ' '#tmp_SourcePallet.PalletNumber'. 'Pallet.FullPalletNumber' is not touched by that first
        ' Replace, because it does not contain the text 'Pallet.PalletNumber'. Any new text in
        ' strInnerJoin containing these patterns would be rewritten too, including a 'dbo.Pallet.'
        ' prefix.
        If strSourcePalletJoin.Length > 0 Then
            strInnerJoin = strInnerJoin.Replace("Pallet.PalletNumber", "#tmp_SourcePallet.PalletNumber")
            strInnerJoin = strInnerJoin.Replace("Pallet.FullPalletNumber", "#tmp_SourcePallet.FullPalletNumber")
            strInnerJoin = strInnerJoin.Replace("Pallet.AlternatePalletNumber", "#tmp_SourcePallet.AlternatePalletNumber")
        End If

        strTempTable3 = "
                    SELECT SUM(ISNULL(dbo.PurchaseOrderLine.Price * dbo.PalletLine.Quantity, 0)) AS PurchasePriceTotal, dbo.PalletLine.PalletLineId
                    INTO #tmp_POPrice
                        FROM (SELECT MIN(PurchaseOrderLineId) AS PurchaseOrderLineId, PurchaseOrderId, ProductId
                           FROM dbo.PurchaseOrderLine AS POL
                           GROUP BY PurchaseOrderId, ProductId) AS cte_POLine_1 INNER JOIN
                        dbo.InwardsReceiptPallet INNER JOIN
                        dbo.InwardsReceipt ON dbo.InwardsReceiptPallet.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId INNER JOIN
                        dbo.PurchaseOrder ON dbo.InwardsReceipt.InwardsReceiptId = dbo.PurchaseOrder.InwardsReceiptId INNER JOIN
                        dbo.PalletLine INNER JOIN
                        dbo.Product ON dbo.PalletLine.ProductId = dbo.Product.ProductId ON dbo.InwardsReceiptPallet.PalletId = dbo.PalletLine.PalletId ON cte_POLine_1.ProductId = dbo.Product.ProductId AND 
                        cte_POLine_1.PurchaseOrderId = dbo.PurchaseOrder.PurchaseOrderId INNER JOIN
                        dbo.PurchaseOrderLine ON cte_POLine_1.PurchaseOrderLineId = dbo.PurchaseOrderLine.PurchaseOrderLineId
                    GROUP BY dbo.PalletLine.PalletLineId"

        ' #tmp_Product holds one row per product with all its lookup codes and descriptions, and
        ' is joined twice in the report. cte_ProductDetails_2 is the pallet's product and gives
        ' the unprefixed columns; cte_ProductDetails_1 is the line's product and gives the
        ' Pack-prefixed columns. Every lookup join is INNER, so a product missing any lookup is
        ' absent, and lines using it vanish from the report.
        strTempTable1 = "
                    SELECT      
                        dbo.Product.ProductId, dbo.Product.ProductCode, dbo.Product.ProductDescription, dbo.Product.FruitPerPack, 
                        dbo.Product.Weight, dbo.Product.InwardsProduct, dbo.Product.ExternalProductCode, dbo.Product.ExternalProductBarCode, 
                        dbo.Product.LabelProductText, dbo.Product.CustomLabelText, dbo.Product.ExportLabelCode, dbo.Product.OrderProduct, 
                        dbo.Product.TCE, dbo.Produce.ProduceId, dbo.Produce.ProduceCode, dbo.Produce.ProduceDescription, dbo.Variety.VarietyId,
                        dbo.Variety.VarietyCode, dbo.Variety.VarietyDescription, dbo.Grade.GradeId, dbo.Grade.GradeCode, 
                        dbo.Grade.GradeDescription, dbo.Grade.IsWaste, dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitCode,
                        dbo.HandlingUnit.HandlingUnitDescription, dbo.HandlingUnitType.HandlingUnitTypeId, dbo.HandlingUnitType.HandlingUnitTypeCode, 
                        dbo.HandlingUnitType.HandlingUnitTypeDescription, dbo.ProductSize.ProductSizeId, dbo.ProductSize.ProductSizeCode, 
                        dbo.ProductSize.ProductSizeDescription, dbo.Brand.BrandID, dbo.Brand.BrandCode, dbo.Brand.BrandDescription,
                        dbo.OrderSize.OrderSizeID, dbo.OrderSize.OrderSizeCode, dbo.ProductGroup.ProductGroupID, dbo.ProductGroup.ProductGroupCode, 
                        dbo.ProductGroup.ProductGroupDescription, dbo.ProductColour.ProductColourId, dbo.ProductColour.ProductColourCode,
                        dbo.ProductColour.ProductColourDescription, dbo.PickingMethod.PickingMethodId, dbo.PickingMethod.PickingMethodCode,
                        dbo.PickingMethod.PickingMethodDescription, dbo.HandlingUnit.CountUnitsAtPalletLevel, dbo.PackType.PackTypeId, 
                        dbo.PackType.PackTypeCode, dbo.PackType.PackTypeDescription, dbo.GrowingMethod.GrowingMethodId, 
                        dbo.GrowingMethod.Code AS GrowingMethodCode, dbo.GrowingMethod.Description AS GrowingMethodDescription, 
                        dbo.Product.SendToGardeLinAsKg, dbo.ProductSize.MMCount, dbo.Programme.ProgrammeCode, dbo.Programme.ProgrammeDescription,
                        dbo.FruitLabel.FruitLabelCode, dbo.FruitLabel.FruitLabelDescription, dbo.FruitLabel.PLU AS FruitLabelPLU, 
                        dbo.ItemBrand.ItemBrandId, dbo.ItemBrand.ItemBrandCode, dbo.ItemBrand.ItemBrandDescription, dbo.HandlingUnit.FillByWeight,
                        dbo.CountryOfOrigin.CountryOfOriginId, dbo.CountryOfOrigin.CountryOfOriginCode, dbo.CountryOfOrigin.CountryOfOriginDescription, dbo.Product.DefaultSalesPrice,
                        dbo.Product.PackingCost, dbo.Product.DefaultValue AS [ProductDefaultValue]
                    INTO 
                        #tmp_Product
                    FROM dbo.Product 
                        INNER JOIN dbo.Variety 
                            ON dbo.Product.VarietyId = dbo.Variety.VarietyId 
                        INNER JOIN dbo.HandlingUnit 
                            ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId 
                        INNER JOIN dbo.HandlingUnitType 
                            ON dbo.HandlingUnit.HandlingUnitTypeId = dbo.HandlingUnitType.HandlingUnitTypeId
                        INNER JOIN dbo.Grade 
                            ON dbo.Product.GradeId = dbo.Grade.GradeId 
                        INNER JOIN dbo.Brand 
                            ON dbo.Product.BrandID = dbo.Brand.BrandID 
                        INNER JOIN dbo.ProductSize 
                            ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId 
                        INNER JOIN dbo.Produce 
                            ON dbo.Product.ProduceId = dbo.Produce.ProduceId 
                        INNER JOIN dbo.OrderSize 
                            ON dbo.Product.OrderSizeID = dbo.OrderSize.OrderSizeID 
                        INNER JOIN dbo.ProductColour 
                            ON dbo.Product.ProductColourId = dbo.ProductColour.ProductColourId 
                        INNER JOIN dbo.ProductGroup 
                            ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID 
                        INNER JOIN dbo.PickingMethod 
                            ON dbo.Product.PickingMethodId = dbo.PickingMethod.PickingMethodId 
                        INNER JOIN dbo.PackType 
                            ON dbo.Product.PackTypeId = dbo.PackType.PackTypeId 
                        INNER JOIN dbo.GrowingMethod 
                            ON dbo.GrowingMethod.GrowingMethodId = dbo.Product.GrowingMethodId
                        INNER JOIN dbo.Programme
                            ON dbo.Programme.ProgrammeId = dbo.Product.ProgrammeId
                        INNER JOIN dbo.FruitLabel
                            ON dbo.FruitLabel.FruitLabelId = dbo.Product.FruitLabelId
                        INNER JOIN dbo.ItemBrand
                            ON dbo.ItemBrand.ItemBrandId = dbo.Product.ItemBrandId
                        INNER JOIN dbo.CountryOfOrigin 
                            ON dbo.CountryOfOrigin.CountryOfOriginId = dbo.Product.CountryOfOriginId"

        ' #tmp_Supplier holds one row per batch with its planting, supplier module, supplier,
        ' season, marketer and planting variety; the report joins it on Pallet.BatchId. {0} and
        ' {1} add the sub-variety columns and joins when that option is on. Otherwise both slots
        ' are empty and the statement ends after the Variety join.
        strTempTable2 = String.Format("                    
                    SELECT		
                        Batch.BatchId, Batch.BatchCode, Batch.HarvestDate, Planting.PlantingID, Planting.PlantingCode, 
                        Planting.AreaPlanted, Variety.VarietyCode, Variety.VarietyDescription, Planting.GrowingMethodId, SupplierModule.SupplierModuleId, SupplierModule.SupplierModuleCode, 
                        SupplierModule.SupplierModuleDescription, Supplier.SupplierId, Supplier.SupplierCode, Supplier.SupplierDescription,
			            Season.SeasonId, Season.SeasonCode, Season.AlratraSeason, Marketer.MarketerId, Marketer.MarketerCode, 
                        Marketer.MarketerDescription {0}
                    INTO 
                        #tmp_Supplier
                    FROM Batch 
                        INNER JOIN Planting 
                            ON Batch.PlantingId = Planting.PlantingId 
                        INNER JOIN SupplierModule 
                            ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId 
                        INNER JOIN Supplier 
                            ON SupplierModule.SupplierId = Supplier.SupplierId 
                        INNER JOIN dbo.Season 
                            ON dbo.Season.SeasonId = dbo.Planting.SeasonId                         
                        INNER JOIN dbo.Marketer 
                            ON dbo.Supplier.MarketerId = dbo.Marketer.MarketerId
                        INNER JOIN dbo.Variety 
                            ON dbo.Variety.VarietyId = dbo.Planting.VarietyId
                        {1}", strTempTable2Extension, strInnerSupplierJoin)

        ' #tmp_Packrun holds packruns with their type, plus one charge type each: the lowest
        ' PackrunChargeTypeId linked to the packrun, or -1 when none is linked. The report's INNER
        ' join to dbo.PackrunChargeType then keeps such packruns' lines only if that table has a
        ' row with id -1.
        strTempTable4 = "
                    SELECT		
                        PackrunId, PackrunCode, StartDateTime, EndDateTime, TippedQuantity, Inweight, PackrunType.PackrunTypeId, 
                        PackrunType.PackrunTypeDescription, Packrun.FacilityId, 
                        ISNULL
                            (
                                (   
                                    SELECT MIN(PackrunChargeTypeId) 
                                    FROM dbo.PackrunToPackrunChargeType 
                                    WHERE dbo.PackrunToPackrunChargeType.PackrunId = Packrun.PackrunId
                                ), -1
                            ) AS PackrunChargeTypeId
                        INTO		
                            #tmp_Packrun
                        FROM Packrun 
                            INNER JOIN PackrunType 
                                ON Packrun.PackrunTypeId = PackrunType.PackrunTypeId"

        ' Order matters: strTempTable0 builds #tmp_SourcePallet, which the #tmp_Pallet build in
        ' strInnerJoin joins to. The remaining temp tables do not depend on one another, but all
        ' must exist before the report query runs.
        strTempTable = String.Format("
            {0}
            {1} 
            {2} 
            {3} 
            {4} 
            {5} ", strTempTable0, strInnerJoin, strTempTable1, strTempTable2, strTempTable4, strTempTable3)

        ' Temp tables live for the session, and SELECT ... INTO fails if the table already exists.
        ' Dropping them at the end of the batch lets the same connection run this report again.
        ' #tmp_SourcePallet is dropped only when strTempTable0 built it.
        strDropTempTable = String.Format("
                {0}
                DROP TABLE #tmp_Pallet
                DROP TABLE #tmp_Product  
                DROP TABLE #tmp_Supplier
                DROP TABLE #tmp_Packrun
                DROP TABLE #tmp_POPrice", If(strTempTable0.Length > 0, "DROP TABLE #tmp_SourcePallet", ""))

        strConnectionString = ""
        strProviderName = ""

        ' Final batch: temp-table builds, a line break, the report query, a line break, then the
        ' drops, all sent as one command text.
        strFinalSql = String.Format("{0}{1}{2}{1}{3}", strTempTable, vbCrLf, strReportSql, strDropTempTable)

        ' Using disposes the command after the table is returned.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, strFinalSql, String.Empty, strConnectionString, strProviderName)

            ' CommandTimeout is in seconds, so the whole batch, temp-table builds included, gets
            ' ten minutes.
            cmd.CommandTimeout = 600

            ' The result table comes from the report SELECT in the middle of the batch; the SELECT
            ' ... INTO and DROP statements return no rows.
            Dim ret = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)

            ' Pallet product tags are keyed by the ProductId column, so this must run before that
            ' column is removed below.
            If args.IncludeIdentifyingTags Then
                ret = IdentifyingTag.AddTagsToDataTable(sysArgs, TagType.TagTypeIndex.ProductTag, ret, "ProductId", transaction, "Pallet Product Tags")
            End If

            ' Pack product tags are keyed by PackProductId, which stays in the returned table.
            If args.IncludePackIdentifyingTags Then
                ret = IdentifyingTag.AddTagsToDataTable(sysArgs, TagType.TagTypeIndex.ProductTag, ret, "PackProductId", transaction, "Pack Product Tags")
            End If

            ' ProductId is removed only after both tag steps have used it, and the Contains check
            ' covers a table that lacks it.
            If ret.Columns.Contains("ProductId") Then
                ret.Columns.Remove("ProductId")
            End If

            ' Returning inside Using still disposes the command before the caller receives the
            ' table.
            Return ret

        End Using

    End Function

#End Region
End Class
