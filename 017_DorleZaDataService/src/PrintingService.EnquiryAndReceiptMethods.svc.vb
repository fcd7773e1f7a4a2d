' Serves the handheld and tablet clients of the printing service: it supplies pallet card formats
' with their defaults, products for packruns, master data and app settings, and it builds pallet,
' pack and transaction enquiry results. It also adds and deletes packs, resyncs and reprocesses
' bin receipts, and deletes receipted bins. Most methods create a business object or helper bound
' to MainSysArgs and return its DataTable or IMethodResult. Failures reach the caller in one of
' three ways: as a False or "False" return with a ByRef error message, as an ApplicationException,
' or as a Nothing return. FM_GetPackForEnquiry runs its own parameterised SQL through mDb, which
' depends on _sysArgs being set.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports DorleZa.ApplicationLogic
Imports DorleZa.Interfaces
Imports DorleZa.DataExport
Imports Torvovia.Interfaces
Imports SystemArguments = Torvovia.Core.SystemArguments
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports DorleZaDataService.ServiceContracts

Partial Public Class PrintingService
    Implements IPrintingService, ServiceContracts.IFreshMobileContract

    ''' <summary>
    ''' Returns the live formats for the requested card types and also fills the caller's
    ''' defaultPalletCardFormatIds table with one row per requested id. That table must already have
    ''' TypeId and FormatId columns.
    ''' </summary>
    Public Function GetPalletCardFormats(palletCardTypeIds As Integer(), ByRef defaultPalletCardFormatIds As DataTable) As DataTable Implements IPrintingService.GetPalletCardFormats
        Dim args As New PalletCardFormat.FilterArguments
        args.DeletedDate(">") = Now
        ' The filter matches formats whose card type is in the list, and the deleted-date filter
        ' keeps only formats whose deletion date is still in the future.
        args.PalletCardTypeIds("=") = palletCardTypeIds.ToList()


        ' The registry settings object is fetched once and read for every id in the loop.
        Dim ar = Registry.AppReg(MainSysArgs)
        For Each id In palletCardTypeIds
            Dim dr As DataRow = defaultPalletCardFormatIds.NewRow()
            ' The TypeId written is a fixed code chosen per case, not the incoming id. For
            ' example, an SsccPalletCard id writes TypeId 3 and the registry's SSCC default
            ' format. An id that matches no case still adds a row, with both columns left unset.
            Select Case CType(id, PalletCardType.PalletCardTypeIndex)
                Case PalletCardType.PalletCardTypeIndex.TempPalletCard
                    dr("TypeId") = 1
                    dr("FormatId") = ar.DefaultTempPalletCardFormat
                Case PalletCardType.PalletCardTypeIndex.FullPalletCard
                    dr("TypeId") = 2
                    dr("FormatId") = ar.DefaultFullPalletCardFormat
                Case PalletCardType.PalletCardTypeIndex.InwardsPalletCard
                    dr("TypeId") = 4
                    dr("FormatId") = ar.DefaultInwardsPalletCardFormat
                Case PalletCardType.PalletCardTypeIndex.SsccPalletCard
                    dr("TypeId") = 3
                    dr("FormatId") = ar.DefaultSSCCPalletCardFormat
                Case PalletCardType.PalletCardTypeIndex.BinCard
                    dr("TypeId") = 5
                    dr("FormatId") = ar.DefaultBinCardFormat
            End Select
            defaultPalletCardFormatIds.Rows.Add(dr)
        Next
        ar = Nothing
        Return New PalletCardFormat(MainSysArgs).ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Passes through to the helper's station-filtered product lookup for a single station id.
    ''' </summary>
    Public Function GetProductForPackrunByPrintingStationId(packrunId As Integer, palletTypeId As Integer, printingStationId As Integer) As DataTable Implements IPrintingService.GetProductForPackrunByPrintingStationId
        Dim helper As New BinFillingHelper(MainSysArgs)
        Return helper.GetProductForPackrunWithPrintingStations(packrunId, palletTypeId, printingStationId)
    End Function

    ''' <summary>
    ''' Same lookup as the single-station overload, but the stations arrive as one string and are
    ''' handed to the helper unparsed.
    ''' </summary>
    Public Function GetProductForPackrunByPrintingStationIds(packrunId As Integer, palletTypeId As Integer, printingStationIds As String) As DataTable Implements IPrintingService.GetProductForPackrunByPrintingStationIds
        Dim helper As New BinFillingHelper(MainSysArgs)
        Return helper.GetProductForPackrunWithPrintingStations(packrunId, palletTypeId, printingStationIds)
    End Function

    ''' <summary>
    ''' A grader record that cannot be opened yields False, so callers cannot tell a missing grader
    ''' from one with the flag switched off.
    ''' </summary>
    Public Function GetAutoPopulateReferenceForGrader(graderId As Integer) As Boolean Implements IPrintingService.GetAutoPopulateReferenceForGrader
        Dim grader As New Grader(MainSysArgs)
        If grader.OpenRecord(graderId).Result = IMethodResult.MethodResultStatus.Successful Then
            Return grader.AutoPopulateReferenceOnBinFilling
        Else
            Return False
        End If
    End Function
    Public Function GetProductForPackrun(packrunId As Integer, palletTypeId As Integer) As DataTable Implements IPrintingService.GetProductForPackrun
        Dim helper As New BinFillingHelper(MainSysArgs)
        Return helper.GetProductForPackrun(packrunId, palletTypeId)
    End Function

    ''' <summary>
    ''' Wraps the helper's IMethodResult in a Boolean. errorMessage is written only on failure and
    ''' keeps the caller's value on success.
    ''' </summary>
    Public Function AddPackToPallet(palletNumber As String, packJobId As Integer, packWeight As Decimal, ByRef errorMessage As String, reference As String, enableMixedMaterials As Boolean) As Boolean Implements IPrintingService.AddPackToPallet
        Dim result = (New BinFillingHelper(MainSysArgs)).AddPackToPallet(palletNumber, packJobId, packWeight, reference, enableMixedMaterials)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errorMessage = result.ErrorMessage
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same Boolean-plus-message shape as AddPackToPallet, with errorMessage left untouched on
    ''' success.
    ''' </summary>
    Public Function DeletePack(packNumber As String, ByRef errorMessage As String) As Boolean Implements IPrintingService.DeletePack
        Dim result = (New BinFillingHelper(MainSysArgs)).DeletePack(packNumber)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errorMessage = result.ErrorMessage
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds one DataSet holding every lookup a tablet needs at start-up, and refreshes the
    ''' caller's app settings table in the same call.
    ''' </summary>
    Public Function FetchMasterData(ByRef appSettingDt As DataTable) As DataSet Implements IPrintingService.FetchMasterData
        Dim ds As DataSet
        ds = New DataSet("FreshPackMultiDataSet")
        ' The order of these tables is significant: the merges below address them by index, so
        ' inserting a table here shifts every later merge into the wrong table.
        ds.Tables.AddRange(New DataTable() {New DataTable("Supplier"), New DataTable("Facility"), New DataTable("Picker"), New DataTable("PickRate"), New DataTable("TransportCompany"),
                        New DataTable("HarvestEvent"), New DataTable("Customer"), New DataTable("CustomerPaymentMethod"), New DataTable("InwardsTabletPalletCardFormat"), New DataTable("IntendedRunType")})
        ' Merging into an empty named table brings over the source's columns and rows, so these
        ' tables need no schema of their own.
        ds.Tables(0).Merge(LoadSuppliers)
        ds.Tables(1).Merge(GetFacilities(False))
        ds.Tables(2).Merge(GetPickers())
        ds.Tables(3).Merge(GetPickRateDatatable())
        ds.Tables(4).Merge(LoadTransportCompanies)
        ds.Tables(5).Merge(LoadHarvestEventData)
        ds.Tables(6).Merge(LoadCustomers)
        ds.Tables(7).Merge(LoadCustomerPaymentMethods)
        ds.Tables(8).Merge(LoadInwardsTabletPalletCardFormat)
        ds.Tables(9).Merge(LoadIntendedRunTypes)
        ' Runs after the DataSet is filled, and fills the ByRef table rather than adding it to the
        ' DataSet.
        LoadAppSettings(appSettingDt)
        Return ds
    End Function

    ''' <summary>
    ''' Turns the row-shaped outwards transaction details into one entry per column, each holding
    ''' that column's values in row order. For example, rows (A=1,B=x) and (A=2,B=y) become A:[1,2]
    ''' and B:[x,y]. A header that cannot be opened throws. An empty result gives an empty list.
    ''' </summary>
    Public Function FM_GetTransactionDetailsForEnquiry(palletId As Integer, transHeaderId As Integer) As System.Collections.Generic.List(Of MobileTransactionDetails) Implements IPrintingService.FM_GetTransactionDetailsForEnquiry
        Dim obj As New TransHeader(MainSysArgs)
        If obj.OpenRecord(transHeaderId).Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Failed to load transaction header")
        End If

        ' The pallet id is matched against the PalletID column, within this header and its
        ' transaction type.
        Dim dt As DataTable = obj.GetOutwardsTransDetailsDatasource("PalletID", palletId, transHeaderId, obj.TransTypeId)
        Dim itemsForEnquiry As New List(Of MobileTransactionDetails)()
        For Each dv As DataRow In dt.Rows 'datarows for each column in datatable extract values and add a row to a MobileTransactionDetails item
            For Each col As DataColumn In dt.Columns
                ' Each lookup scans the list by column name, so the first row creates the entries
                ' and every later row appends to them.
                If itemsForEnquiry.Any(Function(x) x.ColumnName = col.ColumnName) Then
                    itemsForEnquiry.Where(Function(x) x.ColumnName = col.ColumnName).First.Values.Add(dv(col.ColumnName).ToString())
                Else
                    Dim newItem As New MobileTransactionDetails
                    newItem.ColumnName = col.ColumnName
                    newItem.Values = New List(Of String)()
                    ' ToString turns DBNull into an empty string, so every list keeps one value
                    ' per row and lists stay aligned by index.
                    newItem.Values.Add(dv(col.ColumnName).ToString())
                    itemsForEnquiry.Add(newItem)
                End If
            Next
        Next
        Return itemsForEnquiry

    End Function

    ''' <summary>
    ''' Same column pivot as FM_GetTransactionDetailsForEnquiry, but the details are selected by
    ''' PackID.
    ''' </summary>
    Public Function FM_GetTransactionDetailsForPackEnquiry(packId As Integer, transHeaderId As Integer) As System.Collections.Generic.List(Of MobileTransactionDetails) Implements IPrintingService.FM_GetTransactionDetailsForPackEnquiry
        Dim obj As New TransHeader(MainSysArgs)
        If obj.OpenRecord(transHeaderId).Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException("Failed to load transaction header")
        End If

        ' The pack id is filtered on the PackID column, under the same header and transaction
        ' type.
        Dim dt As DataTable = obj.GetOutwardsTransDetailsDatasource("PackID", packId, transHeaderId, obj.TransTypeId)
        Dim itemsForEnquiry As New List(Of MobileTransactionDetails)()
        For Each dv As DataRow In dt.Rows 'datarows for each column in datatable extract values and add a row to a MobileTransactionDetails item
            For Each col As DataColumn In dt.Columns
                If itemsForEnquiry.Any(Function(x) x.ColumnName = col.ColumnName) Then
                    itemsForEnquiry.Where(Function(x) x.ColumnName = col.ColumnName).First.Values.Add(dv(col.ColumnName).ToString())
                Else
                    Dim newItem As New MobileTransactionDetails
                    newItem.ColumnName = col.ColumnName
                    newItem.Values = New List(Of String)()
                    newItem.Values.Add(dv(col.ColumnName).ToString())
                    itemsForEnquiry.Add(newItem)
                End If
            Next
        Next
        Return itemsForEnquiry

    End Function

    ''' <summary>
    ''' The pallet enquiry for the mobile app: the pallet detail row that GetPalletDetail shows,
    ''' its packs, outwards transaction headers and indicators. An empty pallet number returns
    ''' Nothing, and a pallet that cannot be opened throws.
    ''' </summary>
    Public Function FM_GetPalletForEnquiry(palletNumber As String) As MobilePalletEnquiryModel Implements IPrintingService.FM_GetPalletForEnquiry
        ' Compared with "", so a Nothing pallet number also takes this branch, as VB string
        ' equality treats Nothing as empty.
        If palletNumber = "" Then
            Return Nothing
        End If

        Dim pallet As New Pallet(MainSysArgs)
        Dim openResult As IMethodResult = pallet.OpenRecordByPalletNumber(palletNumber)
        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to open pallet record: {0}", openResult.ErrorMessage))
        End If

        ' Uses only the first detail row, so the detail source must return at least one row for an
        ' opened pallet.
        Dim dr As DataRow = Pallet.GetPalletDetailDt(MainSysArgs, pallet).Rows(0)
        Dim returnPalletEnquiryData As New MobilePalletEnquiryModel
        With returnPalletEnquiryData
            .Id = CInt(pallet.ID)
            .PalletNumber = dr.NzStr(Pallet.DISPLAY_FIELDNAME)
            .ProductCode = dr.NzStr("ProductCode")
            .ProductDescription = dr.NzStr("ProductDescription")
            .PalletType = dr.NzStr("PalletType")
            .PalletStatus = dr.NzStr("PalletStatus")
            .Location = dr.NzStr("Location")
            .Facility = dr.NzStr("Facility")
            .TippedPackrun = dr.NzStr("TippedPackrun")
            .LastTruckLoad = dr.NzStr("LastTruckLoad")
            .Holds = dr.NzStr("MarketHolds")
            ' These two flags are converted with CBool directly, so a DBNull here would throw.
            ' Every other field goes through the Nz helpers.
            .MixedMaterial = CBool(dr("MixedMaterial"))
            .InwardsProduct = CBool(dr("InwardsProduct"))

            .Packs = New List(Of DalladexPack)
            ' The packs are fetched by the opened pallet's ID rather than by the number the caller
            ' passed.
            For Each packRow As DataRow In pallet.GetPalletPacks(CInt(pallet.ID), False).Rows
                .Packs.Add(New DalladexPack With {
                    .Id = packRow.NzInt("PackID"),
                    .PackNumber = packRow.NzStr("PackNumber"),
                    .ProductCode = packRow.NzStr("Product"),
                    .Supplier = packRow.NzStr("SupplierModuleDescription"),
                    .PackedOn = packRow.NzDate("PackedOnDate").Value,
                    .BestBefore = packRow.NzDate("BestBeforeDate").Value,
                    .Packrun = packRow.NzStr("PackrunCode"),
                    .Block = packRow.NzStr("PlantingCode"),
                    .Batch = packRow.NzStr("BatchCode")
                })
            Next

            .Transactions = New List(Of DalladexTransactionHeader)
            ' The same outwards header query as the pack enquiry, keyed here on PalletID.
            For Each transRow As DataRow In New TransHeader(MainSysArgs).GetTransHeaderListForOutwards(CInt(pallet.ID), "PalletID").Rows
                .Transactions.Add(New DalladexTransactionHeader With {
                    .Id = transRow.NzInt("TransHeaderID"),
                    .PC = transRow.NzStr("ComputerName"),
                    .Comment = transRow.NzStr("Description"),
                    .TransactionDate = transRow.NzDate("TransactionDate").Value,
                    .Version = transRow.NzStr("SoftwareVersion"),
                    .Type = transRow.NzStr("TransTypeCode"),
                    .User = transRow.NzStr("AppUserName")
                })
            Next

            .Indicators = New List(Of DalladexPalletIndicator)
            ' Indicators come from a query built for this enquiry. Each one carries its type and
            ' its description as plain text.
            For Each indicatorRow As DataRow In New PalletToPalletIndicator(MainSysArgs).GetPalletIndicatorsForMobilePalletEnquiry(CInt(pallet.ID)).Rows
                .Indicators.Add(New DalladexPalletIndicator With {
                    .Id = indicatorRow.NzInt("PalletIndicatorId"),
                    .IndicatorType = indicatorRow.NzStr("PalletIndicatorTypeDescription"),
                    .PalletIndicator = indicatorRow.NzStr("PalletIndicatorDescription")
                })
            Next
        End With

        Return returnPalletEnquiryData
    End Function
    ''' <summary>
    ''' Returns Nothing for an empty number or for a pack the query does not find, and throws for a
    ''' non-numeric number. Otherwise it fills the model from one joined row and adds the outwards
    ''' transaction headers.
    ''' </summary>
    Public Function FM_GetPackForEnquiry(packNumber As String) As MobilePackEnquiryModel Implements IPrintingService.FM_GetPackForEnquiry

        Dim returnPackEnquiryData As New MobilePackEnquiryModel
        Dim errorMessage As String = String.Empty
        If packNumber = "" Then
            Return Nothing
        End If
        ' The numeric check runs before any database work, so text input never reaches the query.
        If Not IsNumeric(packNumber) Then
            Throw New ApplicationException($"'{packNumber}' is not valid Pack Number.")
        Else
            Dim pack As New Pack(MainSysArgs)
            ' Packrun, pallet and receipt columns sit on outer joins and come back empty when a
            ' pack has no pack job or pallet. The product, status, planting, supplier and
            ' reason-for-loss joins are inner joins, so a pack missing any of them produces no
            ' row, and the method then returns Nothing.
            Dim sql As String = "SELECT dbo.Pack.PackID AS Id
, dbo.Pack.PackNumber
, dbo.PackStatus.PackStatusDescription
, dbo.Packrun.PackrunCode
, dbo.InwardsReceipt.InwardsReceiptNumber AS InwardsReceiptRef
, dbo.Product.ProductCode
, dbo.Product.ProductDescription
, dbo.Pallet.PalletNumber
, dbo.Pack.PackedOnDate
, dbo.Pack.HarvestDate
, dbo.Pack.BestBeforeDate
, dbo.Pack.DisplayUntilDate
, dbo.Supplier.SupplierCode
, dbo.SupplierModule.SupplierModuleDescription AS SupplierModule
, dbo.Planting.PlantingCode AS Block
, dbo.Produce.ProduceDescription AS Produce
, dbo.Variety.VarietyDescription AS Variety
, dbo.Grade.GradeDescription AS Grade
, dbo.Brand.BrandDescription AS Brand
, dbo.HandlingUnit.HandlingUnitDescription AS HandlingUnit
, dbo.PackType.PackTypeDescription AS PackType
, dbo.ProductSize.ProductSizeDescription AS Size
, dbo.ProductColour.ProductColourDescription AS Colour
, dbo.LabelType.LabelTypeDescription AS LabelType
, dbo.ReasonForLoss.ReasonForLossDescription AS ReasonForLoss
, dbo.Pack.WriteOffValue
, dbo.FieldPackQuality.FieldPackQualityDescription AS FieldPackQuality
FROM dbo.Packrun INNER JOIN
 dbo.PackJob ON dbo.Packrun.PackrunId = dbo.PackJob.PackrunID RIGHT OUTER JOIN
 dbo.Grade INNER JOIN
 dbo.Variety INNER JOIN
 dbo.Produce INNER JOIN
 dbo.Product INNER JOIN
 dbo.Pack INNER JOIN
 dbo.PackStatus ON dbo.Pack.PackStatusID = dbo.PackStatus.PackStatusID ON dbo.Product.ProductId = dbo.Pack.ProductID INNER JOIN
 dbo.Planting ON dbo.Pack.PlantingID = dbo.Planting.PlantingId INNER JOIN
 dbo.SupplierModule INNER JOIN
 dbo.Supplier ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId ON dbo.Produce.ProduceId = dbo.Product.ProduceId ON dbo.Variety.VarietyId = dbo.Product.VarietyId ON dbo.Grade.GradeId = dbo.Product.GradeId INNER JOIN
 dbo.Brand ON dbo.Product.BrandID = dbo.Brand.BrandID INNER JOIN
 dbo.HandlingUnit ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId INNER JOIN
 dbo.PackType ON dbo.Product.PackTypeId = dbo.PackType.PackTypeId INNER JOIN
 dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId INNER JOIN
 dbo.ProductColour ON dbo.Product.ProductColourId = dbo.ProductColour.ProductColourId INNER JOIN
 dbo.LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID INNER JOIN
 dbo.ReasonForLoss ON dbo.Pack.ReasonForLossID = dbo.ReasonForLoss.ReasonForLossID LEFT OUTER JOIN
 dbo.FieldPackQuality ON dbo.Pack.FieldPackQualityId = dbo.FieldPackQuality.FieldPackQualityId ON dbo.PackJob.PackJobID = dbo.Pack.PackJobID LEFT OUTER JOIN
 dbo.InwardsReceipt RIGHT OUTER JOIN
 dbo.Pallet ON dbo.InwardsReceipt.InwardsReceiptId = dbo.Pallet.InwardsReceiptId ON dbo.Pack.PalletID = dbo.Pallet.PalletId
WHERE Pack.PackNumber = @PackNumber"

            Dim cmd As System.Data.Common.DbCommand = mDb.GetSqlStringCommand(sql)
            ' The pack number is bound as a string parameter, not concatenated into the SQL text.
            mDb.AddInParameter(cmd, "@PackNumber", DbType.String, packNumber)
            Dim dt As DataTable
            ' Runs against _sysArgs, while mDb, which is also built from _sysArgs, only prepares
            ' the command.
            dt = Data.ExecuteDataTable(_sysArgs, cmd)
            If dt.Rows.Count = 0 Then
                Return Nothing
            Else
                ' Taken from the Id column, which the query aliases from Pack.PackID.
                Dim palletId As Integer = dt.Rows(0).NzInt("Id")
                With returnPackEnquiryData
                    .Id = dt.Rows(0).NzInt("Id")
                    .PackNumber = dt.Rows(0).NzStr("PackNumber")
                    .PackrunCode = dt.Rows(0).NzStr("PackrunCode")
                    .InwardsReceiptRef = dt.Rows(0).NzStr("InwardsReceiptRef")
                    .PackStatusDescription = dt.Rows(0).NzStr("PackStatusDescription")
                    .ProductCode = dt.Rows(0).NzStr("ProductCode")
                    .ProductDescription = dt.Rows(0).NzStr("ProductDescription")
                    .PalletNumber = dt.Rows(0).NzStr("PalletNumber")
                    .PackedOnDate = dt.Rows(0).NzDate("PackedOnDate").Value
                    .HarvestDate = dt.Rows(0).NzDate("HarvestDate").Value
                    .BestBeforeDate = dt.Rows(0).NzDate("BestBeforeDate").Value
                    .DisplayUntilDate = Constants.EmptyDateValue
                    .SupplierCode = dt.Rows(0).NzStr("SupplierCode")
                    .SupplierModule = dt.Rows(0).NzStr("SupplierModule")
                    .Block = dt.Rows(0).NzStr("Block")
                    .Produce = dt.Rows(0).NzStr("Produce")
                    .Variety = dt.Rows(0).NzStr("Variety")
                    .Grade = dt.Rows(0).NzStr("Grade")
                    .Brand = dt.Rows(0).NzStr("Brand")
                    .HandlingUnit = dt.Rows(0).NzStr("HandlingUnit")
                    .PackType = dt.Rows(0).NzStr("PackType")
                    .Size = dt.Rows(0).NzStr("Size")
                    .Colour = dt.Rows(0).NzStr("Colour")
                    .LabelType = dt.Rows(0).NzStr("LabelType")
                    .ReasonForLoss = dt.Rows(0).NzStr("ReasonForLoss")
                    .WriteOffValue = dt.Rows(0).NzStr("WriteOffValue")
                    .FieldPackQuality = dt.Rows(0).NzStr("FieldPackQuality")
                    ' The transaction headers are queried with the PackID key and the id read
                    ' above.
                    Dim dtTransHeaders As DataTable = New TransHeader(MainSysArgs).GetTransHeaderListForOutwards(palletId, "PackID")
                    .Transactions = New List(Of DalladexTransactionHeader)
                    For Each dr As DataRow In dtTransHeaders.Rows
                        .Transactions.Add(New DalladexTransactionHeader With {
                        .Id = dr.NzInt("TransHeaderID"),
                        .PC = dr.NzStr("ComputerName"),
                        .Comment = dr.NzStr("Description"),
                        .TransactionDate = dr.NzDate("TransactionDate").Value,
                        .Version = dr.NzStr("SoftwareVersion"),
                        .Type = dr.NzStr("TransTypeCode"),
                        .User = dr.NzStr("AppUserName")
                    })
                    Next
                End With
            End If

        End If

        Return returnPackEnquiryData
    End Function
    ''' <summary>
    ''' Gives Nothing instead of throwing when the service has no system arguments.
    ''' </summary>
    Private ReadOnly Property mDb As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Get
            Return If(_sysArgs Is Nothing, Nothing, _sysArgs.Db)
        End Get
    End Property
    ''' <summary>
    ''' Returns the tablet-specific card formats for FetchMasterData. The filter excludes the row
    ''' with Id -1, and the table is renamed before it is returned.
    ''' </summary>
    Private Function LoadInwardsTabletPalletCardFormat() As DataTable
        Dim dt As New DataTable
        Dim args As New PalletCardFormat.FilterArguments
        args.DeletedDate(">=") = Now
        args.Id("<>") = -1
        args.PalletCardTypeId("=") = PalletCardType.PalletCardTypeIndex.InwardsTabletPalletCard
        dt = New PalletCardFormat(MainSysArgs).FetchDataTableForTablet(args)
        dt.TableName = "PalletCardFormat"
        Return dt
    End Function
    ''' <summary>
    ''' Replaces the caller's table contents with a single row read by reflection from the registry
    ''' settings object. Each column name must match a public property of that object.
    ''' </summary>
    Public Sub LoadAppSettings(ByRef appSettingDt As DataTable)
        ' NewRow only builds a row that follows the table's schema, so it can be created before
        ' the existing rows are cleared.
        Dim dr As DataRow = appSettingDt.NewRow()
        If appSettingDt.Rows.Count > 0 Then
            appSettingDt.Rows.Clear()
        End If
        Dim t As Type = Registry.AppReg(MainSysArgs).GetType()
        For Each colHeader As DataColumn In appSettingDt.Columns
            ' Copies the property value into the matching column. A column with no property of the
            ' same name makes GetProperty return Nothing, and the call then throws. The registry
            ' object is fetched again for every column.
            dr(colHeader.ColumnName) = t.GetProperty(colHeader.ColumnName).GetValue(Registry.AppReg(MainSysArgs), Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)
        Next

        t = Nothing
        appSettingDt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Returns only the error text from the processor's result. palletData and newReceiptIds are
    ''' passed on ByRef, so the caller sees whatever the processor writes to them.
    ''' </summary>
    Public Function ResyncNewReceipt(ByRef palletData As DataTable, receiptedDate As Date, facilityId As Integer, intendedRunTypeId As Integer, _
                               packDt As DataTable, pickRateId As Integer, ByRef newReceiptIds As Integer()) As String Implements IPrintingService.ResyncNewReceipt
        Return PreprintedBinReceiptDataProcessor.ResyncNewReceipt(MainSysArgs, palletData, receiptedDate, _
                                                         facilityId, intendedRunTypeId, packDt, pickRateId, newReceiptIds).ErrorMessage
    End Function

    ''' <summary>
    ''' Like ResyncNewReceipt, this surfaces only the result's ErrorMessage, and binsDt comes back
    ''' as the processor leaves it.
    ''' </summary>
    Public Function ReprocessReceiptedBins(ByRef binsDt As DataTable, receiptNumber As String, palletTypeId As Integer, plantingId As Integer, productId As Integer, packDt As DataTable, pickRateId As Integer) As String Implements IPrintingService.ReprocessReceiptedBins
        Return PreprintedBinReceiptDataProcessor.ReprocessReceiptedBins(MainSysArgs, binsDt, receiptNumber, palletTypeId, plantingId, productId, packDt, pickRateId).ErrorMessage
    End Function

    ''' <summary>
    ''' Any exception is swallowed and Nothing is returned, so callers must check for Nothing rather
    ''' than catch.
    ''' </summary>
    Public Function LoadSupplierHarvestEventData(supplierId As Integer) As DataTable Implements IPrintingService.LoadSupplierHarvestEventData
        Dim dt As DataTable
        Try
            Dim fargs As New vw_SupplierHarvestEvents.FilterArguments()
            fargs.SupplierId("=") = supplierId
            dt = New vw_SupplierHarvestEvents(MainSysArgs, Nothing).ListAsDataTable(fargs)
        Catch ex As Exception
            dt = Nothing
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Compares the current product list with the copy the client already holds, sent as compressed
    ''' bytes. It returns Nothing when the two are equal and the freshly compressed table otherwise.
    ''' An empty array always gets the full table, and a Nothing array throws on the Length check.
    ''' </summary>
    Public Function LoadProductBySupplier(supplierId As Integer, bytes() As Byte) As Byte() Implements IPrintingService.LoadProductBySupplier
        Dim dtb As DataTable = New Product(MainSysArgs).ListAsDataTableBySupplier(supplierId)
        If bytes.Length > 0 Then
            If DorleZa.BusinessObjects.Util.DataTablesEqual(dtb, DorleZa.BusinessObjects.Util.GetDataTableFromCompressedBytes(bytes)) Then
                Return Nothing
            End If
        End If
        Return DorleZa.BusinessObjects.Util.GetCompressedDataTableBytes(dtb)
    End Function
    ''' <summary>
    ''' Uncompressed form of the same supplier product list, with no comparison step.
    ''' </summary>
    Public Function LoadProductDataTableBySupplier(supplierId As Integer) As DataTable Implements IPrintingService.LoadProductDataTableBySupplier
        Return New Product(MainSysArgs).ListAsDataTableBySupplier(supplierId)
    End Function

    ''' <summary>
    ''' Deletes one in-store bin from a receipt and hands back the refreshed receipt details. The
    ''' outcome is returned as the string "True" or "False", with the reason in errMsg. Every failed
    ''' step throws and is caught below, so the remaining steps are skipped.
    ''' </summary>
    Public Function DeleteReceiptedBin(receiptId As Integer, palletNumber As String, ByRef returnData As DataTable, ByRef errMsg As String) As String Implements IPrintingService.DeleteReceiptedBin
        Try
            Dim palletObj As New Pallet(MainSysArgs)
            Dim receiptObj As New InwardsReceipt(MainSysArgs)
            Dim result As IMethodResult
            Dim palletId As Integer = 0

            result = palletObj.OpenRecordByPalletNumber(palletNumber)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Error opening pallet record: {result.ErrorMessage}")
            Else
                ' The ID is captured before any deletion, because the later deletes are keyed by
                ' it.
                palletId = palletObj.ID
            End If
            result = receiptObj.OpenRecord(receiptId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Error opening receipt record: {result.ErrorMessage}")
            End If

            ' Only bins whose status is InStore may be deleted.
            If palletObj.PalletStatusId <> PalletStatus.PalletStatusIndex.InStore Then
                Throw New Exception("Bin must be instore to be deleted")
            End If

            Dim args As New Pallet.FilterArguments
            args.PalletNumber("=") = palletNumber
            ' The pallet's data is read while the pallet still exists, so the packaging summary
            ' update below can use its values.
            Dim palletDt As DataTable = palletObj.FetchDataForReceiptTransaction(args)
            Dim rslt As IMethodResult
            ' Updates the receipt's packaging summary for this pallet before the receipt's pack
            ' and pallet links are removed.
            rslt = New InwardsReceipt(MainSysArgs).UpdatePalletPackagingSummary(receiptId, True, palletDt, receiptObj.DestinationFacilityId, Nothing, True)
            If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(rslt.ErrorMessage)
            End If
            rslt = Nothing

            ' The receipt pack rows are removed before the receipt pallet rows, and both are
            ' removed before the pallet itself. EnforceDelete is set on each of these objects.
            result = New InwardsReceiptPack(MainSysArgs) With {.EnforceDelete = True}.DeleteRecordsByPalletId(palletId, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            result = New InwardsReceiptPallet(MainSysArgs) With {.EnforceDelete = True}.DeleteRecordsByPalletId(palletId, False, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If


            ' errMsg is passed ByRef, so the message thrown here is the one the pallet deletion
            ' wrote.
            If Not palletObj.DeletePalletAndPacks(palletId, errMsg) Then
                Throw New Exception(errMsg)
            End If
            ' Reloads the receipt details after the deletion, so the caller's table no longer
            ' includes the removed bin.
            returnData = receiptObj.LoadInwardsReceiptDetails(receiptId, "")
            Return True.ToString()
        Catch ex As Exception
            ' Any failure, including the checks above, ends here: the message goes to errMsg,
            ' returnData is left as it was, and "False" is returned.
            errMsg = ex.Message
            Return False.ToString()
        End Try
    End Function

    ''' <summary>
    ''' With the default id of 0, or any id that is not positive, no filter is set, including no
    ''' deleted-date filter. A positive id limits the list to that supplier's modules whose deletion
    ''' date is not before now.
    ''' </summary>
    Public Function GetSupplierModules(Optional supplierId As Integer = 0) As DataTable Implements IPrintingService.GetSupplierModules
        Dim args As New SupplierModule.FilterArguments
        If supplierId > 0 Then
            args.SupplierId("=") = supplierId
            args.SetFilter("SupplierModule", "DeletedDate", DbType.DateTime, Now, ">=")
        End If
        Return New SupplierModule(MainSysArgs).ListAsDataTable(args)
    End Function
End Class
