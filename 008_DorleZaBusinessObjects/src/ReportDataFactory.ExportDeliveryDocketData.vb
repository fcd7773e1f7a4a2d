' Builds the delivery docket data table for export documents by composing a grouped SQL query over
' the delivery docket view, then reshaping the rows in memory. Registry flags chosen at the start
' decide which extra columns are selected, how Quantity is computed and which columns join the
' GROUP BY. An IsAllocated filter, or the registry's ShowOriginalPallets setting, switches the
' query to an alternate view. After the query, one flag adds a per-pallet indicator column, and
' every pallet marked CountUnitsAtPalletLevel is collapsed into one row, or one row per packrun
' code, with summed Kgs.
Option Explicit On
Option Strict On

Imports DorleZa.RegistryWrappers
Imports Torvovia.Core

Partial Public Class ReportDataFactory

    Implements Torvovia.Core.IReportDataFactory

#Region "Public Shared Methods"

#Region "Export"

    Public Shared Function GetExportDeliveryDocketDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction,
                                          args As DeliveryDocketCriteriaArguments) As System.Data.DataTable

        Dim additionalFields As String = ""
        Dim customOrderNumberField As String = ""
        Dim quantityField As String = ", SUM(Quantity) As Quantity"
        Dim groupByFields As String = ""
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim useAvoDocs As Boolean
        Dim useNtlDocs As Boolean
        Dim useOrangeWoodDocs As Boolean
        Dim useSouthernPackersDocs As Boolean
        Dim useDorrotiaDocs As Boolean
        Dim useWelvafenDocs As Boolean

        With Registry.AppReg(sysArgs)
            If .UseCalsaVelConsignmentNote Then
                customOrderNumberField = ", CustomOrderNumber"
            Else
                customOrderNumberField = ", DespatchRef AS CustomOrderNumber"
            End If

            ' Runs after the check above, so when this flag is set OrderNumber is used as
            ' CustomOrderNumber whatever the first flag said.
            If .UseEvtaLiaDocuments Then
                customOrderNumberField = ", OrderNumber AS CustomOrderNumber"
            End If

            useAvoDocs = .UseDalvaTroDocuments
            useNtlDocs = .UseNtlDocuments
            useOrangeWoodDocs = .UseOrangewoodDocuments
            useSouthernPackersDocs = .UseSouthernPackersDocs

            ' Southern Packers sites also get the Dorrotia columns.
            useDorrotiaDocs =
                .UseDorrotiaOnionsDocuments OrElse
                .UseBrasaZaquashDocuments OrElse
                .UseSouthernPackersDocs

            useWelvafenDocs = .UseWelvafenDocs
        End With

        additionalFields = ", Class, Grower, HandlingUnitCode, PackedOnDate, ProduceCode, ProduceDescription, EstDepartureDate, ShippingCompanyName, VesselCode, VesselDescription, Voyage, ContainerTypeCode, ContainerTypeDescription, ContainerNumber, SealNumber, ShipmentTypeDescription, LoadPortCode, LoadPortDescription, DestinationPortCode, DestinationPortDescription, TempRecorder1, TempRecorder2, GrowingMethodCode, GrowingMethodDescription, SupplierDescription, PlantingCode, CustomerDescription, MarketDescription, FreightCustomerNumber, BookingRefNo"

        ' Uses Or rather than OrElse; with plain Boolean locals the result is the same.
        If useAvoDocs Or useNtlDocs Or useOrangeWoodDocs Then
            additionalFields &= ", ProductCode, PackrunCode, PackerCode, ExportPermitNumber, IsBin"
        End If

        If useDorrotiaDocs Then
            additionalFields &= ", ContainerNumber, PlantingCode, CustomerDescription, MarketCode, MarketDescription, DaysToDestination, SupplierDescription, PaddockLine, SubVarietyCode"
        End If

        ' For bin pallets the CASE reports summed Kgs as Quantity instead of a unit count, so 2
        ' bins of 300 kg give Quantity 600. IsBin is referenced outside an aggregate, so it is
        ' added to the grouping.
        If useNtlDocs Or useOrangeWoodDocs Or useWelvafenDocs Then

            'Take the Quantity from the Pallet
            quantityField = ", CASE IsBin WHEN 0 Then SUM(Quantity) Else SUM(Kgs) End As Quantity"
            groupByFields = ", IsBin"
        End If

        If useWelvafenDocs Then
            ' Appended to quantityField so these columns land in the select list, and mirrored
            ' into groupByFields because they are not aggregated.
            quantityField &= ", ContainerTareWeight, ExportPermitNumber, CustomerCode"
            groupByFields &= ", ContainerTareWeight, ExportPermitNumber, CustomerCode"
        End If

        Dim selectSql As String = "Select DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, ChepDocketNumber, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, " +
            "DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationPostCode, DestinationCountry, DestinationRegion, " +
            "PalletNumber, AlternatePalletNumber, CustomerProductNumber, CustomerProductDescription" + quantityField + ", TransportCompanyCode, TransportCompanyDescription, VendorNumber, VarietyCode, " +
            "VarietyDescription, PalletTypeDescription, PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourcePostCode, SourceCountry, SourceRegion, PackTypeId, PackTypeCode, PackTypeDescription, " +
            "ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitDescription, FruitPerPack, GradeId, GradeDescription, MarketerId, UseDetailsForDespatchDocuments, FruitPerPack, " +
            "CustomerPackingNumber, Truck, Driver, BrandCode, LabelProductText, BrandDescription, Instructions, ReportAddress, SUM(Kgs) As Kgs, PricePerKg, MarketerDescription, MarketerAddress, CountUnitsAtPalletLevel, Weight," +
            " PricePerUnit, GardeLinAddress, OrderUnitTypeId, PrimaryDespatch, NettWeight, GrossWeight, PayeLoadWeight" + customOrderNumberField + additionalFields +
            " FROM dbo.vw_DeliveryDocket"
        orderBy = "Order by PalletNumber"

        ' Quantity and Kgs are absent here because they are aggregates; every other selected
        ' column, including the flag-dependent ones, is appended so the grouped query stays
        ' consistent with the select list.
        groupBy = "GROUP BY DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, ChepDocketNumber, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, " +
            "DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationPostCode, DestinationCountry, DestinationRegion, " +
            "PalletNumber, AlternatePalletNumber, CustomerProductNumber, CustomerProductDescription, TransportCompanyCode, TransportCompanyDescription, VendorNumber, VarietyCode, " +
            "VarietyDescription, PalletTypeDescription, PalletTypeCode, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourcePostCode, SourceCountry, SourceRegion, PackTypeId, PackTypeCode, PackTypeDescription, " +
            "ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitDescription, FruitPerPack, GradeId, GradeDescription, MarketerId, UseDetailsForDespatchDocuments, FruitPerPack, " +
            "CustomerPackingNumber, Truck, Driver, BrandCode, LabelProductText, BrandDescription, Instructions, ReportAddress, PricePerKg, MarketerDescription, MarketerAddress, CountUnitsAtPalletLevel, Weight," +
            " PricePerUnit, GardeLinAddress, OrderUnitTypeId, PrimaryDespatch, CustomOrderNumber, CustomOrderNumber, NettWeight, GrossWeight, PayeLoadWeight, SupplierDescription, PlantingCode, CustomerDescription, BookingRefNo, FreightCustomerNumber, MarketDescription" + additionalFields + groupByFields

        Dim findOnOriginalPallet As Boolean = False

        ' Walks backwards so RemoveAt leaves the remaining indices valid; Exit For stops at the
        ' last IsAllocated entry. The entry is removed from the caller's args, so it never reaches
        ' the WHERE built on the next line and stays gone afterwards.
        For counter As Integer = args.FilterParameters.Count - 1 To 0 Step -1
            If args.FilterParameters(counter).FieldName = "IsAllocated" Then
                findOnOriginalPallet = True
                args.FilterParameters.RemoveAt(counter)
                Exit For
            End If
        Next
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        If findOnOriginalPallet Then
            ' Plain substring replacement also rewrites any view-qualified names in the WHERE,
            ' keeping both strings on the same view; an IsAllocated filter takes precedence over
            ' ShowOriginalPallets.
            selectSql = selectSql.Replace("vw_DeliveryDocket", "vw_DeliveryDocketAllocated")
            whereSql = whereSql.Replace("vw_DeliveryDocket", "vw_DeliveryDocketAllocated")
        ElseIf Registry.AppReg(sysArgs).ShowOriginalPallets = True Then
            selectSql = selectSql.Replace("vw_DeliveryDocket", "vw_DeliveryDocketOriginals")
            whereSql = whereSql.Replace("vw_DeliveryDocket", "vw_DeliveryDocketOriginals")
        End If
        Dim dt As System.Data.DataTable
        ' The command is disposed once the table is filled; the returned DataTable does not depend
        ' on it.
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, transaction, args, selectSql, whereSql, orderBy, groupBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

        ' Looks up the indicator once per distinct PalletNumber rather than once per row. The key
        ' is cast to String, so a null PalletNumber would fail here; pallets with no indicator row
        ' keep whatever value AddColumn gave the new column.
        If useSouthernPackersDocs Then
            dt.AddColumn("PalletIndicator", "")
            For Each prGroup As IGrouping(Of Object, DataRow) In dt.AsEnumerable.GroupBy(Function(dr) dr("PalletNumber"))
                Dim palletIndicator As New PalletIndicator(sysArgs)
                Dim PITable As DataTable = palletIndicator.GetPalletIndicatorforReportByPalletNumber(CType(prGroup.Key, String))
                If PITable.Rows.Count > 0 Then
                    For Each dr As DataRow In prGroup
                        dr("PalletIndicator") = CType(PITable.Rows(0)("PalletIndicatorDescription"), String)
                    Next
                End If
            Next
        End If

        ' Clone copies only the schema, so dtUpdated starts empty and is filled from the groups
        ' below.
        Dim dtUpdated As DataTable = dt.Clone

        'Created to apply group by kgs 
        For Each grp In dt.AsEnumerable.GroupBy(Function(dr) New With {Key .CountUnitsAtPalletLevel = CBool(dr("CountUnitsAtPalletLevel"))})
            ' CBool requires CountUnitsAtPalletLevel to be non-null in every row. LINQ GroupBy
            ' keeps the order in which keys first appear, so the PalletNumber ordering from the
            ' query survives within each group, but rows split by this key are no longer
            ' interleaved.
            If grp.Key.CountUnitsAtPalletLevel Then
                For Each grp1 As IGrouping(Of Object, DataRow) In grp.GroupBy(Function(dr) dr("PalletNumber"))
                    ' Example: pallet P1 with rows of 100 kg under packrun A and 150 kg under
                    ' packrun B. Here it becomes one row with Kgs 250 and Quantity 1. In the Else
                    ' branch it becomes two rows: Kgs/Quantity 100 and 150, both with Weight 250.
                    ' In both branches PricePerKg takes the first row's PricePerUnit.
                    If Not (useNtlDocs Or useOrangeWoodDocs) Then
                        ' LoadDataRow copies the first row's values, and the aggregates below
                        ' overwrite them. With True, the row is committed as unchanged.
                        Dim dr As DataRow = dtUpdated.LoadDataRow(grp1.First.ItemArray, True)
                        Dim dri As DataRow = dr
                        dri("Kgs") = grp1.Sum(Function(dr2) dr2.NzDec("Kgs"))
                        dr("PricePerKg") = grp1.First()("PricePerUnit")
                        dr("Quantity") = 1

                    Else
                        For Each grp2 As IGrouping(Of String, DataRow) In grp1.GroupBy(Function(row) row.NzStr("PackrunCode"))
                            Dim dr As DataRow = dtUpdated.LoadDataRow(grp2.First.ItemArray, True)
                            Dim dri As DataRow = dr
                            dri("Kgs") = grp2.Sum(Function(dr2) dr2.NzDec("Kgs"))
                            dr("PricePerKg") = grp2.First()("PricePerUnit")
                            dr("Quantity") = grp2.Sum(Function(dr2) dr2.NzDec("Kgs"))
                            dr("Weight") = grp1.Sum(Function(dr2) dr2.NzDec("Kgs"))
                        Next
                    End If
                Next
            Else
                ' Pallets not counted at pallet level are copied through row for row with no
                ' further aggregation.
                For Each drY As DataRow In grp
                    dtUpdated.LoadDataRow(drY.ItemArray, True)
                Next
            End If
        Next
        ' The returned table holds the reshaped rows; dt, including any PalletIndicator values,
        ' contributes only through the copied item arrays.
        Return dtUpdated
    End Function
#End Region

#End Region

End Class
