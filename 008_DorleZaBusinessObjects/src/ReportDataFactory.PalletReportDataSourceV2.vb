' Builds and runs the SQL for a pallet report, then reworks the rows in memory into a DataTable.
' GetPalletReportDataSourceV2 reads application registry flags and the report criteria to build
' matching pairs of column fragments. One fragment of each pair is a table-qualified inner SELECT
' over vw_PalletReport and its joins; the other is an outer SELECT that reads the same columns by
' bare name from that derived table. After the WHERE clause is built from the criteria filters and
' spliced in, the query runs. The rows are then grouped by pallet number to stamp earliest dates,
' to spread pallet-level unit counts through the nested PallQty helper, and to divide quantities
' and TCEs across a pallet's despatches, before ISO month and year columns are added.
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Newtonsoft.Json

''' <summary>
''' Factory class for generating datasources for reporting
''' </summary>
''' <remarks></remarks>
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    ''' <summary>
    ''' Returns the query rows after the per-pallet rework, with PackQuantity and TCEs divided over
    ''' a pallet's despatches and with earliest-date and ISO month/year columns added. The
    ''' FilterParameters of args are changed in place: despatch-related filters are pointed at the
    ''' joined despatch view and several names are passed to RemoveFilters, so the caller's criteria
    ''' object does not come back as it went in.
    ''' </summary>
    Public Shared Function GetPalletReportDataSourceV2(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction,
                                                       ByVal args As PalletReportCriteriaArguments) As DataTable
        ' Each optional feature below fills a pair of fragments, one for the outer SELECT and one
        ' for the inner; an empty string leaves that feature's columns out of both. Every column
        ' named in the outer list must be produced, under the same name or alias, by the inner
        ' list, or SQL Server rejects the query with an invalid column name.
        Dim extraFromString As String = ""
        Dim extraSelectFormString As String = ""
        Dim despatchRefTable As String = ""
        ' Holds the outer, unqualified despatch column names; they match the aliases produced by
        ' extraSelectFormString, such as DespatchCustomer and PurchaseOrder.
        Dim extraSelectFormStringNoTbls As String = ""
        Dim extraAllocationTable As String = ""
        Dim extraAllocationSelectFormString As String = ""
        Dim marketHoldsSelect As String = ""
        Dim marketHoldsSelectNoTbls As String = ""
        Dim palletIndicatorsSelect As String = ""
        Dim palletIndicatorsSelectNoTbls As String = ""
        Dim palletTreatmentsSelect As String = ""
        Dim palletTreatmentsSelectNoTbls As String = ""
        Dim palletTreatmentTable As String = ""
        Dim supplierMarketerSelect As String = ""
        Dim supplierMarketerSelectNoTbls As String = ""
        Dim subVarietySelect As String = ""
        Dim subVarietySelectNoTbls As String = ""
        Dim subVarietyGroupSelect As String = ""
        Dim subVarietyGroupSelectNoTbls As String = ""

        Dim appRegistry = Registry.AppReg(sysArgs)

        ' When set, the outer query reads MarketerCode and MarketerDescription under the aliases
        ' SupplierMarketerCode and SupplierMarketerDescription, and the qualified pair built next
        ' is what the inner query supplies for them.
        If appRegistry.MarketerBySupplier Then
            supplierMarketerSelect = ", MarketerCode as SupplierMarketerCode, " & "MarketerDescription as SupplierMarketerDescription"
        End If

        If appRegistry.MarketerBySupplier Then
            supplierMarketerSelectNoTbls = ", dbo.vw_PalletReport.MarketerCode, " & "dbo.vw_PalletReport.MarketerDescription"
        End If

        ' subVarietySelect and subVarietyGroupSelect hold the bare names and go into the outer
        ' list, while their NoTbls counterparts hold the dbo.vw_PalletReport-qualified names and
        ' go into the inner list.
        If appRegistry.UseSubVariety Then
            subVarietySelect = ", SubVarietyCode"
        End If

        If appRegistry.UseSubVariety Then
            subVarietySelectNoTbls = ", dbo.vw_PalletReport.SubVarietyCode"
        End If

        If appRegistry.UseSubVariety Then
            subVarietyGroupSelect = ", SubVarietyGroupCode, SubVarietyGroupDescription"
        End If

        If appRegistry.UseSubVariety Then
            subVarietyGroupSelectNoTbls = ", dbo.vw_PalletReport.SubVarietyGroupCode, " & "dbo.vw_PalletReport.SubVarietyGroupDescription"
        End If

        ' Chooses the despatch view to join: vw_LatestPalletDespatch when only the latest despatch
        ' is wanted, else vw_PalletReport_DespatchPallet. The LEFT OUTER JOIN keeps pallets with
        ' no match, whose despatch columns come back NULL; a pallet matching several rows of the
        ' view yields one result row per match, which the in-memory split further down divides
        ' back out.
        If args.ShowLatestDespatchOnly Then
            extraFromString = " LEFT OUTER JOIN dbo.vw_LatestPalletDespatch " & "ON dbo.vw_PalletReport.PalletId = dbo.vw_LatestPalletDespatch.PalletId"
            ' This list ends with OrderSupplierModule, which the other branch does not select; the
            ' outer list below carries the same extra column. Aliases such as DespatchMarketCode,
            ' PurchaseOrder and CustomerPackagingNumber are the names the outer list uses.
            extraSelectFormString = ", dbo.vw_LatestPalletDespatch.DespatchRef, " _
                            & "dbo.vw_LatestPalletDespatch.CustomerDescription AS DespatchCustomer," _
                            & " dbo.vw_LatestPalletDespatch.EstimatedArrivalDate," _
                            & " dbo.vw_LatestPalletDespatch.DespatchDate," _
                            & " dbo.vw_LatestPalletDespatch.AddressSingleLine," _
                            & " dbo.vw_LatestPalletDespatch.FormattedAddress," _
                            & " dbo.vw_LatestPalletDespatch.CareOf," _
                            & " dbo.vw_LatestPalletDespatch.POBOX," _
                            & " dbo.vw_LatestPalletDespatch.TransportCompanyCode," _
                            & " dbo.vw_LatestPalletDespatch.TransportCompanyDescription," _
                            & " dbo.vw_LatestPalletDespatch.PONumber as PurchaseOrder," _
                            & " dbo.vw_LatestPalletDespatch.OrderDate ," _
                            & " dbo.vw_LatestPalletDespatch.MarketCode as DespatchMarketCode," _
                            & " dbo.vw_LatestPalletDespatch.MarketDescription," _
                            & " dbo.vw_LatestPalletDespatch.ShipmentTypeCode," _
                            & " dbo.vw_LatestPalletDespatch.ShipmentTypeDescription," _
                            & " dbo.vw_LatestPalletDespatch.DestinationPortCode," _
                            & " dbo.vw_LatestPalletDespatch.DestinationPortDescription," _
                            & " dbo.vw_LatestPalletDespatch.LoadPortCode," _
                            & " dbo.vw_LatestPalletDespatch.LoadPortDescription," _
                            & " dbo.vw_LatestPalletDespatch.ShippingCompany," _
                            & " dbo.vw_LatestPalletDespatch.VesselCode," _
                            & " dbo.vw_LatestPalletDespatch.VesselDescription," _
                            & " dbo.vw_LatestPalletDespatch.Voyage," _
                            & " dbo.vw_LatestPalletDespatch.ChepDocketNumber," _
                            & " dbo.vw_LatestPalletDespatch.CustomerPackingNumber AS CustomerPackagingNumber," _
                            & " dbo.vw_LatestPalletDespatch.CustomOrderNumber," _
                            & " dbo.vw_LatestPalletDespatch.TruckLoadNumber," _
                            & " dbo.vw_LatestPalletDespatch.TruckLoadDate," _
                            & " dbo.vw_LatestPalletDespatch.ContainerDepot," _
                            & " dbo.vw_LatestPalletDespatch.OrderMarketerCode," _
                            & " dbo.vw_LatestPalletDespatch.OrderMarketerDescription," _
                            & " dbo.vw_LatestPalletDespatch.OrderSupplierModule"
            extraSelectFormStringNoTbls = ", DespatchRef, " _
                            & "DespatchCustomer, EstimatedArrivalDate, DespatchDate," _
                            & " AddressSingleLine, FormattedAddress, CareOf, POBOX," _
                            & " TransportCompanyCode, TransportCompanyDescription" _
                            & " , PurchaseOrder, OrderDate, " _
                            & " DespatchMarketCode, MarketDescription," _
                            & " ShipmentTypeCode, ShipmentTypeDescription," _
                            & " DestinationPortCode, DestinationPortDescription," _
                            & " LoadPortCode, LoadPortDescription," _
                            & " ShippingCompany, VesselCode, VesselDescription, Voyage," _
                            & " ChepDocketNumber, CustomerPackagingNumber, CustomOrderNumber," _
                            & " TruckLoadNumber, TruckLoadDate, ContainerDepot," _
                            & " OrderMarketerCode, OrderMarketerDescription, OrderSupplierModule"

            ' Records the joined view so that despatch-field filters can be pointed at it in the
            ' loop below.
            despatchRefTable = "dbo.vw_LatestPalletDespatch"
        Else
            extraFromString = " LEFT OUTER JOIN dbo.vw_PalletReport_DespatchPallet " & "On dbo.vw_PalletReport.PalletId = " _
                        & "dbo.vw_PalletReport_DespatchPallet.PalletId "

            ' Here PurchaseOrder is read under its own name, whereas the latest-despatch view
            ' supplies it from PONumber.
            extraSelectFormString = ", dbo.vw_PalletReport_DespatchPallet.DespatchRef, " _
                                & "dbo.vw_PalletReport_DespatchPallet.CustomerDescription As DespatchCustomer," _
                                & " dbo.vw_PalletReport_DespatchPallet.EstimatedArrivalDate," _
                                & " dbo.vw_PalletReport_DespatchPallet.DespatchDate," _
                                & " dbo.vw_PalletReport_DespatchPallet.AddressSingleLine," _
                                & " dbo.vw_PalletReport_DespatchPallet.FormattedAddress," _
                                & " dbo.vw_PalletReport_DespatchPallet.CareOf," _
                                & " dbo.vw_PalletReport_DespatchPallet.POBOX," _
                                & " dbo.vw_PalletReport_DespatchPallet.TransportCompanyCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.TransportCompanyDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.PurchaseOrder," _
                                & " dbo.vw_PalletReport_DespatchPallet.OrderDate ," _
                                & " dbo.vw_PalletReport_DespatchPallet.MarketCode as DespatchMarketCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.MarketDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.ShipmentTypeCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.ShipmentTypeDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.DestinationPortCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.DestinationPortDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.LoadPortCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.LoadPortDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.ShippingCompany," _
                                & " dbo.vw_PalletReport_DespatchPallet.VesselCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.VesselDescription," _
                                & " dbo.vw_PalletReport_DespatchPallet.Voyage," _
                                & " dbo.vw_PalletReport_DespatchPallet.ChepDocketNumber," _
                                & " dbo.vw_PalletReport_DespatchPallet.CustomerPackingNumber AS CustomerPackagingNumber," _
                                & " dbo.vw_PalletReport_DespatchPallet.CustomOrderNumber," _
                                & " dbo.vw_PalletReport_DespatchPallet.TruckLoadNumber," _
                                & " dbo.vw_PalletReport_DespatchPallet.TruckLoadDate," _
                                & " dbo.vw_PalletReport_DespatchPallet.ContainerDepot," _
                                & " dbo.vw_PalletReport_DespatchPallet.OrderMarketerCode," _
                                & " dbo.vw_PalletReport_DespatchPallet.OrderMarketerDescription"
            extraSelectFormStringNoTbls = ", DespatchRef, DespatchCustomer, EstimatedArrivalDate," _
                        & " DespatchDate, AddressSingleLine, FormattedAddress, CareOf, POBOX," _
                        & " TransportCompanyCode, TransportCompanyDescription, PurchaseOrder," _
                        & " OrderDate,  DespatchMarketCode, MarketDescription, ShipmentTypeCode," _
                        & " ShipmentTypeDescription, DestinationPortCode," _
                        & " DestinationPortDescription, LoadPortCode," _
                        & " LoadPortDescription, ShippingCompany, VesselCode, VesselDescription," _
                        & " Voyage, ChepDocketNumber, CustomerPackagingNumber, " _
                        & "CustomOrderNumber, TruckLoadNumber," _
                        & " TruckLoadDate, ContainerDepot, OrderMarketerCode," _
                        & " OrderMarketerDescription"
            despatchRefTable = "dbo.vw_PalletReport_DespatchPallet"
        End If

        ' Sites using allocated status also join the latest allocation per pallet. Its DespatchRef
        ' is aliased AllocatedDespatchRef so it does not clash with the despatch view's
        ' DespatchRef, and the alias is appended to the outer list to match.
        If Registry.AppReg(sysArgs, transaction).UseAllocatedPalletStatus Then
            extraAllocationSelectFormString = ", vw_LatestPalletDespatchAllocation.DespatchRef as AllocatedDespatchRef "
            extraAllocationTable = " LEFT OUTER JOIN dbo.vw_LatestPalletDespatchAllocation " & "On dbo.vw_PalletReport.PalletId = " _
                                & "dbo.vw_LatestPalletDespatchAllocation.PalletId "

            extraSelectFormStringNoTbls = extraSelectFormStringNoTbls & ", AllocatedDespatchRef"
        End If

        If args.ShowMarketHoldsString = True Then
            ' Correlated subquery that joins a pallet's excluded market codes into one string. FOR
            ' XML PATH('') concatenates the rows, each prefixed with ', ', and SUBSTRING from
            ' position 2 drops the leading comma. For codes X and Y the concatenation is ', X, Y'
            ' and the column becomes ' X, Y'; with no rows it is NULL. The text is cut at 200000
            ' characters.
            marketHoldsSelect = ", (SELECT SUBSTRING((SELECT ', ' + PEM.MarketCode FROM vw_PalletExcludedMarkets AS PEM WHERE PEM.PalletId = dbo.vw_PalletReport.PalletId FOR XML PATH('')),2,200000)) AS [MarketHolds] "
            marketHoldsSelectNoTbls = ", MarketHolds "
        End If

        If args.ShowPalletIndicatorString = True Then
            ' Same concatenation, with each entry written as type code, a hyphen, then indicator
            ' code, giving for example ' T1-C1, T2-C2'.
            palletIndicatorsSelect = ", (SELECT SUBSTRING((SELECT ', ' + PI.PalletIndicatorTypeCode + '-' + PI.PalletindicatorCode FROM vw_PalletIndicators AS PI WHERE PI.PalletId = dbo.vw_PalletReport.PalletId FOR XML PATH('')),2,200000)) AS [PalletIndicators] "
            palletIndicatorsSelectNoTbls = ", PalletIndicators"
        End If

        If args.ShowPalletTreatmentString = True Then
            ' Same concatenation again, with each entry written as treatment type code, a hyphen,
            ' then its description.
            palletTreatmentsSelect = ", (SELECT SUBSTRING((SELECT ', ' + PT.PalletTreatmentTypeCode + '-' + PT.PalletTreatmentTypeDescription FROM vw_PalletToPalletTreatmentType AS PT WHERE PT.PalletId = dbo.vw_PalletReport.PalletId FOR XML PATH('')),2,200000)) AS [PalletTreatments] "
            palletTreatmentsSelectNoTbls = ", PalletTreatments"
        End If

        Dim despatchIds As List(Of Object)
        Dim idList As New List(Of Integer)
        Dim showMarketColumns As Boolean
        Dim showMarketHoldsColumns As Boolean

        For Each param As FilterParameter In args.FilterParameters
            'for "Report cannot find DespatchDate", Change param.Tablename =despatchRefTable;
            'despatchId and despatchDate filter parameter in the pallet report belong to despatchRefTable;
            'However, while extraSelectFormString should use the view View dbo.vw_PalletReport_DespatchPallet
            'which use latest despatch, the where clause in the sql query string should use despatchRefTable to obtain the latest DespatchDate;

            If (param.FieldName = "DespatchID" Or param.FieldName = "DespatchDate" Or param.FieldName = "OrderDate") Then
                param.TableName = despatchRefTable
            End If

        Next

        ' Collects the FieldValue of every filter named MarketId; this has to run before that name
        ' is handed to RemoveFilters below.
        despatchIds = (From param As IFilterParameter In args.FilterParameters Where param.FieldName = "MarketId").Select(Function(param) param.FieldValue).ToList()

        If despatchIds.Count > 0 Then
            ' Only the first MarketId value is read. It is enumerated element by element, so that
            ' FieldValue must hold a collection, and each element is converted to Integer when it
            ' is added.
            For Each id In despatchIds(0)
                idList.Add(id)
            Next
        End If


        showMarketColumns = args.ShowMarketColumns
        ' Any one of the three aggregated-string options counts as showing the market-hold
        ' columns.
        showMarketHoldsColumns = (args.ShowMarketHoldsString OrElse args.ShowPalletIndicatorString OrElse args.ShowPalletTreatmentString)

        ' RemoveFilters receives these names before the WHERE clause is built from args further
        ' down, so any change it makes to the filter list already shows up in that clause.
        Dim filtersToRemove As New List(Of String)
        filtersToRemove.Add("ShowLatestDespatchOnly")
        filtersToRemove.Add("ShowLocatedStockOnly")
        filtersToRemove.Add("MarketId")
        RemoveFilters(filtersToRemove, args)

        ' Further registry flags, each of which adds a column group to both the outer and the
        ' inner list.
        Dim showPalletTreatments As Boolean = Registry.AppReg(sysArgs, transaction).EnablePalletTreatments
        Dim showPickers As Boolean = Registry.AppReg(sysArgs, transaction).EnablePickers
        Dim showFieldPackQualities As Boolean = Registry.AppReg(sysArgs, transaction).EnableFieldPackQuality
        Dim showPickRates As Boolean = Registry.AppReg(sysArgs, transaction).UsePickRate

        Dim showHarvestEvents As Boolean = Registry.AppReg(sysArgs).UseHarvestEvents
        Dim showScaleRebates As Boolean = Registry.AppReg(sysArgs, transaction).UseScaleRebates
        Dim useHarvestEventIdentifier = Registry.AppReg(sysArgs, transaction).UseHarvestEventIdentifier

        Dim showPayrollExport As Boolean = Registry.AppReg(sysArgs, transaction).EnablePayrollExport

        If showPalletTreatments Then
            ' Treatment dates join the outer list here. The inner list gains them only when the
            ' treatment view is joined further down, under the same flag, so both steps must keep
            ' that shared guard.
            palletTreatmentsSelectNoTbls &= ", TreatmentStartDate, TreatmentEndDate, DaysSinceTreatment"
        End If
        Dim strPickerSelect As String = ""
        Dim strPickerSelectNoTbl As String = ""
        ' Only the outer picker list is set here; its qualified inner counterpart is filled
        ' further down under the same flag.
        If showPickers Then
            strPickerSelectNoTbl = ", PackPickerCode, PackPickerFirstName, PackPickerLastName, PackPickerPayrollCode, PackPickerMachineryCode, PackPickerContractor, PickerGroupId, PickerGroupCode, PickerGroupDescription"
        End If

        Dim strPayrollSelect As String = ""
        If showPayrollExport Then
            ' The outer query renames PayrollSeasonCode to PackPickerPayrollSeason. The inner
            ' fragment set later keeps the plain name, so this alias can find it.
            strPayrollSelect = ", PayrollSeasonCode AS PackPickerPayrollSeason"
        End If

        Dim strFieldPackQualitySelect As String = ""
        If showFieldPackQualities And (args.FieldPackQualityIds.Count >= 0) Then
            strFieldPackQualitySelect = ", FieldPackQualityCode, FieldPackQualityDescription, FieldPackQualityExportCode"
        End If

        Dim strPickRateSelect As String = ""
        If showPickRates And (args.PickRateIds.Count >= 0) Then
            strPickRateSelect = ", PickRateCode, PickRateDescription, PickRatePayrollCode"
        End If


        Dim strHarvestEventSelect As String = ""
        ' Harvest-event columns nest two further flags: scale rebates add the pick date range and
        ' the identifier flag adds HarvestEventCode. With showHarvestEvents off, the outer list
        ' gets none of these.
        If showHarvestEvents Then
            strHarvestEventSelect = ", HarvestEventDate"
            If showScaleRebates Then
                strHarvestEventSelect &= ", PickDateStart, PickDateEnd"
            End If
            If useHarvestEventIdentifier Then
                strHarvestEventSelect &= ", HarvestEventCode"
            End If
        End If


        ' Outer SELECT of bare column names read from the derived table v. The optional fragments
        ' need not appear in the same order as in the inner list, because columns are matched by
        ' name. ISOWeek and TippedPackrun are aliases that the inner query computes.
        Dim selectSQLNoTbls As String = _
       " Select PalletId, PalletNumber, FullPalletNumber, MixedMaterial," & _
       " PalletStatusDescription, PalletTypeCode, PalletTypeDescription," & _
       " FacilityCode, FacilityDescription, ProductCode, FruitLabelCode, FruitLabelDescription, FruitLabelPLU," & _
       " ProductDescription, VarietyCode, VarietyDescription, GradeCode," & _
       " GradeDescription, ProduceCode, ProduceDescription, HandlingUnitCode, HandlingUnitDescription, HandlingUnitTypeCode, HandlingUnitTypeDescription," & _
       " PackTypeCode, PackTypeDescription, ProductSizeCode," & _
       " ProductSizeDescription, ProductColourCode, ProductColourDescription," & _
       " BrandCode, BrandDescription, PickingMethodCode, FruitPerPack, LocationRoomCode, PickingMethodDescription," & _
       " LocationRoomDescription, LocationRowCode, LocationColumn, TCEs," & _
       " PackQuantityTotal, PackQuantity, PackProductCode, PackFruitLabelCode, PackFruitLabelDescription, PackFruitLabelPLU," & _
       " PackProductDescription, PackVarietyCode, PackVarietyDescription," & _
       " PackGradeCode, PackGradeDescription, PackProduceCode," & _
       " PackProduceDescription, PackHandlingUnitCode, PackHandlingUnitDescription, PackHandlingUnitTypeCode, PackHandlingUnitTypeDescription, PackPackTypeCode," & _
       " PackPackTypeDescription, PackProductSizeCode," & _
       " PackProductSizeDescription, PackProductColourCode," & _
       " PackProductColourDescription, PackBrandCode," & _
       " PackBrandDescription, PackBatchCode, PackPlantingCode, PackPlantingVarietyCode, PackPlantingVarietyDescription, PackSupplierModuleCode, PackSupplierModuleDescription, PackSupplierCode," & _
       " PackSupplierDescription, CreatedDateTime, PackedOnDate, HarvestDate," & _
       " BatchHarvestDate, BestBeforeDate, DaysSincePacked," & _
       " PackPickingMethodCode, PackPickingMethodDescription," & _
       " PackFruitPerPack, InwardsProduct, PackrunId, PackrunCode, PackedAtFacilityCode," & _
       " PackedAtFacilityDescription, ActualWeight, SpecWeight, PartPallet, CountUnitsAtPalletLevel," & _
       " LabelProductText, TippedPackrun," & _
       " InwardsReceiptNumber, TipDate, PackrunManualKGs, PackrunManualTippedQty, PackrunStartDate, PackrunEndDate, QCLot, ISOWeek," & _
       " ReceiptedDate, PackjobMarketCode, PackjobMarketDescription, GraderCode, GraderDescription, AreaPlanted," & _
       " PackMMCount, MMCount, PlantingGrowingMethodCode, PlantingGrowingMethodDescription, SeasonCode, AlratraSeason, PackrunTypeDescription, PickGangCode, PickGangDescription," & _
       " PackrunChargeTypeDescription, ItemBrandCode, ItemBrandDescription, PackItemBrandCode, PackItemBrandDescription," & _
       " ProductGroupCode, ProductGroupDescription, PackProductGroupCode, PackProductGroupDescription, DefaultSalesPrice, PackingCost, ProductDefaultValue" & _
        subVarietySelect & subVarietyGroupSelect & supplierMarketerSelect & _
        extraSelectFormStringNoTbls & _
       strPickerSelectNoTbl & strFieldPackQualitySelect & strPickRateSelect & _
       strHarvestEventSelect & palletIndicatorsSelectNoTbls & _
       marketHoldsSelectNoTbls & palletTreatmentsSelectNoTbls & strPayrollSelect & "@MarketOuterReplace"

        ' Joining the treatment view multiplies a pallet's rows by its treatment records, which is
        ' why the split further down also counts distinct treatment date triples.
        If showPalletTreatments Then
            palletTreatmentTable = " LEFT OUTER JOIN dbo.vw_PalletToPalletTreatmentType " & "ON dbo.vw_PalletReport.PalletId = dbo.vw_PalletToPallettreatmentType.PalletId"

            extraSelectFormString &= ", dbo.vw_PalletToPalletTreatmentType.TreatmentStartDate, " & "dbo.vw_PalletToPalletTreatmentType.TreatmentEndDate," & " dbo.vw_PalletToPalletTreatmentType.DaysSinceTreatment"
        End If

        ' Inner, table-qualified picker columns; they pair with the outer picker list built
        ' earlier.
        If showPickers Then
            strPickerSelect = ", dbo.vw_PalletReport.PackPickerCode, dbo.vw_PalletReport.PackPickerFirstName, dbo.vw_PalletReport.PackPickerLastName, dbo.vw_PalletReport.PackPickerPayrollCode, dbo.vw_PalletReport.PackPickerMachineryCode, dbo.vw_PalletReport.PackPickerContractor, dbo.vw_PalletReport.PickerGroupId, dbo.vw_PalletReport.PickerGroupCode, dbo.vw_PalletReport.PickerGroupDescription"
        End If

        If showPayrollExport Then
            strPayrollSelect = ", dbo.vw_PalletReport.PayrollSeasonCode"
        End If

        If showFieldPackQualities And (args.FieldPackQualityIds.Count >= 0) Then
            strFieldPackQualitySelect = ", dbo.vw_PalletReport.FieldPackQualityCode, dbo.vw_PalletReport.FieldPackQualityDescription, " &
                "dbo.vw_PalletReport.FieldPackQualityExportCode"
        End If

        If showPickRates And (args.PickRateIds.Count >= 0) Then
            strPickRateSelect = ", vw_PalletReport.PickRateCode, vw_PalletReport.PickRateDescription, vw_PalletReport.PickRatePayrollCode"
        End If

        ' From here the inner harvest fragment is rebuilt with qualified names. Its scale-rebate
        ' and identifier columns follow the same flags as the outer list.
        strHarvestEventSelect = ", vw_PalletReport.HarvestEventDate"
        If showScaleRebates Then
            strHarvestEventSelect &= ", vw_PalletReport.PickDateStart, vw_PalletReport.PickDateEnd"
        End If
        If useHarvestEventIdentifier Then
            strHarvestEventSelect &= ", HarvestEventCode"
        End If


        ' Inner SELECT over vw_PalletReport plus the chosen joins. DISTINCT collapses identical
        ' rows that the joins repeat. PackQuantityTotal is cast to decimal(18,3), and ISOWeek is
        ' taken from PackedOnDate with DATEPART(ISO_WEEK), so that the outer list can name both
        ' columns directly.
        Dim selectSQL As String = "Select DISTINCT   vw_PalletReport.PalletId, vw_PalletReport.PalletNumber, vw_PalletReport.FullPalletNumber, vw_PalletReport.MixedMaterial," & _
        " vw_PalletReport.PalletStatusDescription, vw_PalletReport.PalletTypeCode, vw_PalletReport.PalletTypeDescription, vw_PalletReport.FacilityCode," & _
        " vw_PalletReport.FacilityDescription, vw_PalletReport.ProductCode, vw_PalletReport.FruitLabelCode, vw_PalletReport.FruitLabelDescription, vw_PalletReport.FruitLabelPLU, vw_PalletReport.ProductDescription," & _
        " vw_PalletReport.VarietyCode, vw_PalletReport.VarietyDescription, vw_PalletReport.GradeCode, vw_PalletReport.GradeDescription, vw_PalletReport.ProduceCode," & _
        " vw_PalletReport.ProduceDescription, vw_PalletReport.HandlingUnitCode, vw_PalletReport.HandlingUnitDescription, vw_PalletReport.PackTypeCode," & _
        " vw_PalletReport.PackTypeDescription, vw_PalletReport.ProductSizeCode, vw_PalletReport.ProductSizeDescription, vw_PalletReport.ProductColourCode," & _
        " vw_PalletReport.ProductColourDescription, vw_PalletReport.BrandCode, vw_PalletReport.BrandDescription, vw_PalletReport.PickingMethodCode, vw_PalletReport.LocationRoomCode, vw_PalletReport.PickingMethodDescription, vw_PalletReport.FruitPerPack," & _
        " vw_PalletReport.LocationRoomDescription, vw_PalletReport.LocationRowCode, vw_PalletReport.LocationColumn, vw_PalletReport.TCEs," & _
        " CONVERT(Decimal(18, 3), vw_PalletReport.PackQuantityTotal) As PackQuantityTotal, vw_PalletReport.PackQuantity, vw_PalletReport.PackProductCode, vw_PalletReport.PackFruitLabelCode, vw_PalletReport.PackFruitLabelDescription, vw_PalletReport.PackFruitLabelPLU," & _
        " vw_PalletReport.PackProductDescription, vw_PalletReport.PackVarietyCode, vw_PalletReport.PackVarietyDescription, vw_PalletReport.PackGradeCode, vw_PalletReport.PackGradeDescription, vw_PalletReport.PackProduceCode," & _
        " vw_PalletReport.PackProduceDescription, vw_PalletReport.PackHandlingUnitCode, vw_PalletReport.PackHandlingUnitDescription, vw_PalletReport.PackPackTypeCode," & _
        " vw_PalletReport.PackPackTypeDescription, vw_PalletReport.PackProductSizeCode, vw_PalletReport.PackProductSizeDescription, vw_PalletReport.PackProductColourCode," & _
        " vw_PalletReport.PackProductColourDescription, vw_PalletReport.PackBrandCode, vw_PalletReport.PackBrandDescription, vw_PalletReport.PackBatchCode, vw_PalletReport.PackPlantingCode," & _
        " vw_PalletReport.PackPlantingVarietyCode, vw_PalletReport.PackPlantingVarietyDescription, vw_PalletReport.PackSupplierModuleCode," & _
        " vw_PalletReport.PackSupplierModuleDescription, vw_PalletReport.PackSupplierCode, vw_PalletReport.PackSupplierDescription," & _
        " vw_PalletReport.CreatedDateTime, vw_PalletReport.PackedOnDate, vw_PalletReport.HarvestDate," & _
        " vw_PalletReport.BatchHarvestDate, vw_PalletReport.BestBeforeDate, vw_PalletReport.DaysSincePacked," & _
        " vw_PalletReport.PackPickingMethodCode, vw_PalletReport.PackPickingMethodDescription, vw_PalletReport.PackFruitPerPack," & _
        " vw_PalletReport.InwardsProduct, vw_PalletReport.PackrunId, vw_PalletReport.PackrunCode, vw_PalletReport.PackedAtFacilityCode," & _
        " vw_PalletReport.PackedAtFacilityDescription, vw_PalletReport.ActualWeight, vw_PalletReport.SpecWeight, vw_PalletReport.PartPallet, vw_PalletReport.CountUnitsAtPalletLevel," & _
        " vw_PalletReport.LabelProductText, vw_PalletReport.TippedPackrunCode As TippedPackrun," & _
        " vw_PalletReport.InwardsReceiptNumber, vw_PalletReport.TipDate, vw_PalletReport.PackrunManualKGs, vw_PalletReport.PackrunManualTippedQty, vw_PalletReport.PackrunStartDate, vw_PalletReport.PackrunEndDate, vw_PalletReport.QCLot," & _
        " vw_PalletReport.ReceiptedDate, CAST(DATEPART(ISO_WEEK , dbo.vw_PalletReport.PackedOnDate) AS INT) AS ISOWeek, vw_PalletReport.PackjobMarketCode, vw_PalletReport.PackjobMarketDescription, vw_PalletReport.GraderCode, vw_PalletReport.GraderDescription, vw_PalletReport.AreaPlanted," & _
        " vw_PalletReport.PackMMCount, vw_PalletReport.MMCount, vw_PalletReport.PlantingGrowingMethodCode, vw_PalletReport.PlantingGrowingMethodDescription, vw_PalletReport.SeasonCode, vw_PalletReport.AlratraSeason, vw_PalletReport.PackrunTypeDescription, vw_PalletReport.PickGangCode, vw_PalletReport.PickGangDescription," & _
        " vw_PalletReport.PackrunChargeTypeDescription, vw_PalletReport.ItemBrandCode, vw_PalletReport.ItemBrandDescription, vw_PalletReport.PackItemBrandCode, vw_PalletReport.PackItemBrandDescription," & _
        " vw_PalletReport.ProductGroupCode, vw_PalletReport.ProductGroupDescription, vw_PalletReport.PackProductGroupCode, vw_PalletReport.PackProductGroupDescription, vw_PalletReport.DefaultSalesPrice" & _
        " , vw_PalletReport.PackingCost, vw_PalletReport.ProductDefaultValue, vw_PalletReport.HandlingUnitTypeCode, vw_PalletReport.HandlingUnitTypeDescription" & _
        " , vw_PalletReport.PackHandlingUnitTypeCode, vw_PalletReport.PackHandlingUnitTypeDescription" & _
        subVarietySelectNoTbls & subVarietyGroupSelectNoTbls & supplierMarketerSelectNoTbls & extraSelectFormString & extraAllocationSelectFormString & strPickerSelect & strPayrollSelect & strFieldPackQualitySelect & strPickRateSelect & _
       strHarvestEventSelect & palletIndicatorsSelect & marketHoldsSelect & palletTreatmentsSelect & "@MarketInnerReplace " & "FROM vw_PalletReport" & extraFromString & _
       extraAllocationTable & palletTreatmentTable & " @MarketFromReplace  @PalletIndicatorFromReplace " & _
       " @PalletTreatmentFromReplace @WhereReplace"


        ' Wraps the inner query as the derived table v, giving ' Select PalletId, ... FROM (Select
        ' DISTINCT ... @WhereReplace) v'. The WHERE placeholder therefore sits inside the inner
        ' query, next to the qualified columns.
        Dim selectOuterSQL As String = String.Format("{0} FROM ({1}) v", selectSQLNoTbls, selectSQL)
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' Built from the filters left in args, after their TableName values were pointed at the
        ' despatch view above.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)


        SetInwardsProductFilter(sysArgs, args, whereClause)
        ' The @...Replace placeholders reach GetPalletReportDataSource_CustomizeSQL inside
        ' selectOuterSQL. Only @WhereReplace is replaced in this method, and that happens on the
        ' next line, after the customisation call has also been given whereClause.
        GetPalletReportDataSource_CustomizeSQL(selectOuterSQL, whereClause, groupBy, orderBy, args, sysArgs, True)
        selectOuterSQL = selectOuterSQL.Replace("@WhereReplace", whereClause)


        'GET DATA INTO PalletReportData tables - not filtered
        Dim acRecordCount As Double
        Dim palletReportData As DataTable
        Dim palletReportFilteredData As DataTable
        Dim pqObj As PallQty = Nothing

        ' The command is disposed when the Using block ends, which is after the whole in-memory
        ' pass below.
        Using dbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, selectOuterSQL, String.Empty, groupBy, orderBy)
            dbCommand.CommandTimeout = 600 'Change Report generation Timeout from 180 to 600
            ' DateAndTime.Timer gives seconds since midnight, so the value written to the console
            ' is the query time in seconds.
            acRecordCount = DateAndTime.Timer
            palletReportData = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, dbCommand)
            System.Console.WriteLine(String.Format("Time taken: {0}", DateAndTime.Timer - acRecordCount))
            ' Clone copies the result's schema but no rows, and it is taken before the three
            ' earliest-date columns are added. The later Merge calls bring those columns into the
            ' clone, because by default Merge adds columns the target lacks.
            palletReportFilteredData = palletReportData.Clone()

            ' These three columns exist only in memory; they are filled per pallet in the loop
            ' below.
            palletReportData.Columns.Add(New DataColumn("Earliest Pack Date", GetType(Date)))
            palletReportData.Columns.Add(New DataColumn("Earliest Harvest Date", GetType(Date)))
            palletReportData.Columns.Add(New DataColumn("Earliest Created Date Time", GetType(Date)))


            ' Each group holds every result row that shares one PalletNumber, across whatever pack
            ' lines, despatches and treatments the joins produced for it.
            For Each x1 In palletReportData.AsEnumerable().GroupBy(Function(row) NzStr(row, "PalletNumber"))
                If x1.Count > 0 Then
                    ' CDate runs on every row's CreatedDateTime, so a NULL there throws
                    ' InvalidCastException. The minimum is written to every row of the pallet, and
                    ' the same pattern follows for PackedOnDate and HarvestDate.
                    Dim packEarliestDate As Date = Aggregate i In x1 Into Min(CDate(i.Item("CreatedDateTime")))
                    For Each dr In x1
                        dr("Earliest Created Date Time") = packEarliestDate
                    Next
                    Dim packEarliestPackDate As Date = Aggregate i In x1 Into Min(CDate(i.Item("PackedOnDate")))
                    For Each dr In x1
                        dr("Earliest Pack Date") = packEarliestPackDate
                    Next
                    Dim packEarliestHarvestDate As Date = Aggregate i In x1 Into Min(CDate(i.Item("HarvestDate")))
                    For Each dr In x1
                        ' When the earliest harvest date equals the EmptyDateValue constant, the
                        ' column stays DBNull on all of the pallet's rows.
                        If packEarliestHarvestDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                            dr("Earliest Harvest Date") = packEarliestHarvestDate
                        End If
                    Next

                    ' A pallet that counts units at pallet level, judged by its first row, gets
                    ' one unit in total spread across its rows. With 3 rows, 1 / 3 is a Double and
                    ' becomes 0.333333333333333 as Decimal. The first two rows get that share and
                    ' the last gets 1 - 2 × 0.333333333333333 = 0.333333333333334, so the shares
                    ' add up to exactly 1.
                    If CBool(x1.FirstOrDefault().Item("CountUnitsAtPalletLevel")) Then
                        pqObj = New PallQty(pqObj)
                        pqObj.pqva = 1 / x1.Count()
                        Dim lastQty As Decimal = 1
                        For Each dr In x1
                            ' Is compares references, so only the final row of the group takes the
                            ' remainder.
                            If dr Is x1.Last Then
                                dr("PackQuantityTotal") = lastQty
                            Else
                                dr("PackQuantityTotal") = pqObj.pqva
                                lastQty = lastQty - pqObj.pqva
                            End If
                        Next
                        ' Copies each new PackQuantityTotal into PackQuantity. These are the
                        ' original rows, written before CopyToDataTable takes its copy below, so
                        ' the copy carries the shares.
                        x1.ToList().ForEach(AddressOf pqObj.adjustPQ)
                    End If

                    ' dtx is a copy, so the adjustments below change copied rows only;
                    ' palletReportData keeps its undivided values.
                    Dim dtx As DataTable = x1.CopyToDataTable
                    ' Counts the distinct DespatchRef values on the pallet; rows on despatches D1
                    ' and D2 give 2.
                    Dim ctDespatches As Decimal = (From row In dtx
                             Select NzStr(row, "DespatchRef")).Distinct().Count()
                    ' With treatments joined, the divisor becomes despatches times distinct
                    ' start/end/days triples; 2 despatches and 3 treatments give 6, the same
                    ' factor by which the two joins multiplied the pallet's rows.
                    If showPalletTreatments Then
                        ctDespatches = ctDespatches * (From row In dtx
                             Select NzStr(row, "TreatmentStartDate") & "|" & NzStr(row, "TreatmentEndDate") & "|" & NzStr(row, "DaysSinceTreatment")).Distinct().Count()
                    End If

                    If Not ctDespatches = 0 Then
                        ' Rows are grouped by PackProductCode, and each group is adjusted on its
                        ' own copy before being merged.
                        Dim dtGrp = dtx.AsEnumerable().GroupBy(Function(row) NzStr(row, "PackProductCode"))
                        For Each grp In dtGrp
                            Dim tempTable1 As DataTable = grp.CopyToDataTable
                            For Each dr As DataRow In tempTable1.Rows
                                Dim packQty = NzDec(dr, "PackQuantityTotal")
                                Dim tces = NzDec(dr, "TCEs")
                                ' Example: a pallet on 2 despatches with a row of
                                ' PackQuantityTotal 40 and TCEs 10 gives PackQuantity 20 and
                                ' TCEs 5. PackQuantity is overwritten from PackQuantityTotal;
                                ' a pallet-level share set above is already spread over all
                                ' rows and is copied undivided.
                                ' PackQuantityTotal itself is left as it is.
                                Dim packQtyAdjusted = If(CBool(x1.FirstOrDefault().Item("CountUnitsAtPalletLevel")), packQty, packQty / ctDespatches)
                                ' TCEs are divided even for pallets counted at pallet level; 12
                                ' TCEs with a divisor of 6 become 2.
                                Dim tcesAdjusted = tces / ctDespatches
                                dr("PackQuantity") = packQtyAdjusted
                                dr("TCEs") = tcesAdjusted
                            Next
                            ' Merge brings the adjusted copies into the result table; on the first
                            ' call it also adds the earliest-date columns that the clone lacks.
                            palletReportFilteredData.Merge(tempTable1)
                        Next
                    End If
                End If
            Next

            ' Added after all merges. ISOMonth stores the calendar month number of PackedOnDate as
            ' text, so a date in March gives '3', while ISOYear comes from ISODate.ToISOYear.
            palletReportFilteredData.Columns.Add(New DataColumn("ISOMonth", GetType(String)))
            palletReportFilteredData.Columns.Add(New DataColumn("ISOYear", GetType(String)))


            For Each i3 In palletReportFilteredData.Rows

                i3("ISOMonth") = CDate(i3("PackedOnDate")).Month
                i3("ISOYear") = ISODate.ToISOYear(CDate(i3("PackedOnDate")))
            Next
            ' Only the merged, divided table is returned, and its rows carry the earliest-date
            ' columns copied from palletReportData.
            GetPalletReportDataSourceV2 = palletReportFilteredData
        End Using
    End Function

    ''' <summary>
    ''' The pallet-level share of one unit for each row of a pallet (see GetPalletReportDataSourceV2).
    ''' </summary>
    Private Class PallQty
        ''' <summary>
        ''' Per-row share of one unit: 1 / row count, converted from Double, so for 3 rows it holds
        ''' 0.333333333333333.
        ''' </summary>
        Public pqva As Decimal

        Public Sub New(ByVal previous As PallQty)
            ' Carries the previous pallet's share forward; in the use above it is overwritten
            ' straight after construction.
            If previous IsNot Nothing Then Me.pqva = previous.pqva
        End Sub

        ''' <summary>
        ''' Keeps the row's PackQuantity in step with the share set in PackQuantityTotal.
        ''' </summary>
        Public Sub adjustPQ(ByVal dr As DataRow)
            ' Copies the share, or on the last row the remainder, from PackQuantityTotal so that
            ' both columns agree.
            dr("PackQuantity") = dr("PackQuantityTotal")
        End Sub
    End Class

End Class
