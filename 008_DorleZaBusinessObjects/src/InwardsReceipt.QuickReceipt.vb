' Reports, creates and counts the pallets (bins) booked against inwards receipts, and runs the
' quick-receipt flow that turns a count of bins into pallets, packs and receipt records.
' ProcessQuickReceipt resolves the unit weight and units per pallet, then finds or creates a farm
' receipt for the planting's supplier on the harvest day. It then creates a batch and hands off to
' ProcessQuickReceiptBins. That method does all pallet, pack, transaction and receipting writes
' inside one database transaction, bracketed by the object-event cache calls. The reporting
' methods build SQL text plus filter arguments and pass them to the base class's CreateCommand and
' ExecuteDataTable helpers.
Imports System.Data.Common
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Interfaces.FpmpConstants
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.FMPEventNotifications
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject

    ''' <summary>
    ''' Returns one row per receipted pallet with its pack count, smallest pack weight and total
    ''' weight, plus the rows from a second query that reaches packs through WriteOffPack; any
    ''' exception returns Nothing instead of a table.
    ''' </summary>
    Public Function ListReceiptedPallets(ByVal receiptId As Integer) As DataTable
        Dim arguments As FilterArguments = New FilterArguments()
        ' Filters on the receipt's Id with an equals operator; the same arguments and WHERE text
        ' are reused for both queries below.
        arguments.Id("="c) = receiptId
        Dim returnSql As String = "SELECT dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber, dbo.Pallet.PalletNumber, " &
                                    "dbo.Product.ProductDescription, " &
                                    "   dbo.PalletType.PalletTypeDescription, " &
                                    "   COUNT(dbo.Pack.PackID) AS Units, MIN(dbo.Pack.Weight) AS UnitWeight, " &
                                    "   SUM(dbo.Pack.Weight) AS PalletWeight " &
                                    "FROM     dbo.Pack INNER JOIN " &
                                    "         dbo.Pallet ON dbo.Pack.PalletID = dbo.Pallet.PalletId INNER JOIN " &
                                    "             dbo.InwardsReceipt INNER JOIN " &
                                    "             dbo.InwardsReceiptPallet ON dbo.InwardsReceipt.InwardsReceiptId = dbo.InwardsReceiptPallet.InwardsReceiptId ON dbo.Pallet.PalletId = dbo.InwardsReceiptPallet.PalletId INNER JOIN " &
                                    "         dbo.Product ON dbo.Pallet.ProductId = dbo.Product.ProductId INNER JOIN " &
                                    "         dbo.PalletType ON dbo.Pallet.PalletTypeId = dbo.PalletType.PalletTypeID INNER JOIN " &
                                    "         dbo.Produce ON dbo.Product.ProduceId = dbo.Produce.ProduceId "
        ' The WHERE text comes from the filter arguments, so both queries are limited to the one
        ' receipt.
        Dim returnSqlWhere As String = CreateWhereFromArrayList(arguments)
        Dim returnSqlOrderBy As String = ""
        ' The grouping gives one row per receipt and pallet number for each product and
        ' pallet-type description, which is what makes COUNT, MIN and SUM work per pallet.
        Dim returnSqlGroupBy As String = " GROUP BY InwardsReceipt.InwardsReceiptId, Pallet.PalletNumber, " &
                                    "   Product.ProductDescription, PalletType.PalletTypeDescription, " &
                                    "   InwardsReceipt.InwardsReceiptNumber"
        Try
            Dim result As DataTable
            Dim writeOffTable As DataTable
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, arguments, returnSql, returnSqlWhere, returnSqlOrderBy, returnSqlGroupBy)
                result = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            ' Same columns and grouping as the first query, but packs are reached through
            ' WriteOffPack on the pallet rather than through Pack.PalletID, so packs linked to the
            ' pallet only by write-off also appear.
            returnSql = "SELECT InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, Pallet.PalletNumber, " &
                                    "Product .ProductDescription, " &
                                    "   PalletType.PalletTypeDescription, " &
                                    "   COUNT(Pack.PackID) AS Units, MIN(Pack.Weight) AS UnitWeight, " &
                                    "   SUM(Pack.Weight) AS PalletWeight " &
                                    "FROM     Product INNER JOIN " &
                                    "         Pallet ON Product .ProductId = Pallet.ProductId INNER JOIN " &
                                    "         PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN " &
                                    "         Produce ON Product .ProduceId = Produce.ProduceId INNER JOIN " &
                                    "         InwardsReceipt INNER JOIN " &
                                    "         InwardsReceiptPallet ON InwardsReceiptPallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId ON Pallet.PalletId = InwardsReceiptPallet.PalletId INNER JOIN " &
                                    "         WriteOffPack ON Pallet.PalletId = WriteOffPack.PalletId INNER JOIN " &
                                    "         Pack ON WriteOffPack.PackID = Pack.PackID"
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, arguments, returnSql, returnSqlWhere, returnSqlOrderBy, returnSqlGroupBy)
                writeOffTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            ' The write-off rows are appended only when that query returned any, so an empty
            ' second result leaves the first table as it is.
            If writeOffTable.Rows.Count > 0 Then
                result.Merge(writeOffTable)
            End If
            Return result
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Books binQuantity bins of one product for a planting on a harvest date and returns the new
    ''' pallet ids through binIds. Every failure is thrown inside the Try and turned into a Failed
    ''' result whose message holds the cause.
    ''' </summary>
    Public Shared Function ProcessQuickReceipt(ByVal sysArgs As ISystemArguments, ByVal harvestDate As Date, ByVal plantingId As Integer, ByVal productId As Integer,
                                               ByVal binTypeId As Integer, ByVal binQuantity As Integer, ByVal facilityId As Integer, ByRef binIds As List(Of Integer)) As IMethodResult
        Try
            Dim receipt As New InwardsReceipt(sysArgs)
            Dim arguments As New InwardsReceipt.FilterArguments
            Dim mPlanting As New Planting(sysArgs)
            Dim product As New Product(sysArgs)
            Dim receiptNumber As Integer = 0
            Dim unitWeight As Decimal = 0
            Dim result As IMethodResult = mPlanting.OpenRecord(plantingId)
            ' Defaults to one unit per bin at the product's own weight; a matching
            ' product-to-pallet-type entry below can override both values.
            Dim actualUnitsPerPallet As Decimal = 1
            Dim applicableProductToPalletType As ProductToPalletType
            If result.Result <> MethodResultStatus.Success Then
                Throw New Exception(String.Format("Cannot open planting record, {0}", result.ErrorMessage))
            End If
            result = product.OpenRecord(productId)
            If result.Result <> MethodResultStatus.Success Then
                Throw New Exception(String.Format("Cannot open product record, {0}", result.ErrorMessage))
            End If
            unitWeight = product.Weight
            ' Only the first product-to-pallet-type entry whose pallet type equals the chosen bin
            ' type is used.
            applicableProductToPalletType = product.ProductToPalletTypes.Where(Function(ptp) ptp.PalletTypeId = binTypeId).FirstOrDefault()
            If Not (applicableProductToPalletType Is Nothing) AndAlso applicableProductToPalletType.UnitsPerPallet > 0 Then
                actualUnitsPerPallet = applicableProductToPalletType.UnitsPerPallet
                ' Unit weight is the entry's nett weight shared across its units, e.g. a nett
                ' weight of 400 and 20 units per pallet gives 20 per unit; with no positive nett
                ' weight the product weight stays.
                If applicableProductToPalletType.NettWeight > 0 Then
                    unitWeight = applicableProductToPalletType.NettWeight / actualUnitsPerPallet

                End If
            End If
            arguments.SupplierId = mPlanting.SupplierModule.SupplierId
            ' Looks for receipts of the planting's supplier dated anywhere within the harvest day,
            ' from its start to its end.
            arguments.ReceiptedDateRangeSet(harvestDate.StartOfDay, harvestDate.EndOfDay)
            Dim receipts As List(Of InwardsReceipt) = New InwardsReceipt(sysArgs).ListAsInwardsReceipts(arguments)
            Dim batchId As Integer
            Dim receiptFound As Boolean = False
            ' A receipt is reused only if the receipt pack the filter opens for it belongs to this
            ' planting. The loop stops at the first match, so receipts for the same supplier and
            ' day but a different planting are skipped.
            For Each rcpt As InwardsReceipt In receipts
                Dim myReceiptPack As New InwardsReceiptPack(sysArgs)
                Dim myPkArgs As New InwardsReceiptPack.FilterArguments
                myPkArgs.InwardsReceiptId = rcpt.ID
                If myReceiptPack.OpenRecordByFilterArguments(myPkArgs).Result = MethodResultStatus.Success Then
                    If myReceiptPack.Pack.PlantingId = plantingId Then
                        receiptFound = True
                        receipt = rcpt
                        Exit For
                    End If
                End If
            Next
            ' With no matching receipt, the still-unsaved object created at the top is turned into
            ' a new farm receipt dated on the harvest date.
            If Not receiptFound Then
                With receipt
                    .AddNew()
                    .SupplierId = mPlanting.SupplierModule.SupplierId
                    .ReceiptedDate = harvestDate
                    .SourceFacilityId = -1
                    .DestinationFacilityId = facilityId
                    .InwardsReceiptTypeId = InwardsReceiptTypeIndex.Farm
                    ' The receipt number is taken from the registry counter and the counter is
                    ' then advanced by one, so the next receipt gets the following number.
                    With Registry.AppReg(sysArgs)
                        receiptNumber = .NextReceiptNumber
                        .NextReceiptNumber = receiptNumber + 1
                    End With
                    .InwardsReceiptNumber = receiptNumber.ToString()
                    .Truck = String.Empty
                    .Driver = String.Empty
                    .DeletedDate = Constants.EmptyDateValue
                    .ExternalLoadNumber = String.Empty
                    .ExternalLoadRef = String.Empty
                    .ImportedFromFile = False
                    .ImportFileName = String.Empty
                    .ChargeableFreight = False
                    .EdiExported = False
                    .DestinationPort = String.Empty
                    .Eta = harvestDate
                    .TransportCompanyId = -1
                    .PickGangId = -1
                    ' The receipt must be saved before the batch and bins are made, since both use
                    ' its ID, date and destination facility.
                    result = .SaveRecord()
                    If result.Result <> MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Cannot create new receipt record, {0}", result.ErrorMessage))
                    End If
                End With
            End If
            ' The batch is created for the planting on the receipt's date at the destination
            ' facility's packer; batchId is filled by reference and passed on to the packs.
            result = Batch.CreateBatch(sysArgs, plantingId, receipt.ReceiptedDate, receipt.DestinationFacility.PackerId, batchId)
            If result.Result <> MethodResultStatus.Success Then
                Throw New Exception(String.Format("Cannot create new batch record, {0}", result.ErrorMessage))
            End If
            Return ProcessQuickReceiptBins(sysArgs, receipt.ID, receipt.ReceiptedDate, plantingId, batchId, productId, facilityId, binTypeId, binQuantity, actualUnitsPerPallet, unitWeight, binIds)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error processing quick receipt - {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Creates the pallets and packs, places the packs on the pallets and receipts the pallets, all
    ''' inside one transaction opened here. Object events are cached meanwhile and only released
    ''' once the commit succeeds; on any exception they are dropped and the transaction is never
    ''' committed.
    ''' </summary>
    Private Shared Function ProcessQuickReceiptBins(ByVal sysArgs As ISystemArguments, ByVal receiptId As Integer, ByVal receiptDate As Date, ByVal plantingId As Integer, ByVal batchId As Integer,
                                                    ByVal productId As Integer, ByVal facilityId As Integer, ByVal binTypeId As Integer, ByVal binQuantity As Integer, ByVal unitsPerPallet As Decimal,
                                                    ByVal unitWeight As Decimal, ByRef binIds As List(Of Integer)) As IMethodResult
        Dim result As IMethodResult
        Dim dbTransaction As DbTransaction
        Try
            Using dbConnection As DbConnection = sysArgs.Db.CreateConnection()
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction
                ' Event caching starts before any write, so CacheObjectTypeCommit after the commit
                ' and CacheDrop in the Catch decide whether the queued events go out.
                sysArgs.ObjectEvents.CacheStart()
                Dim err As String = String.Empty
                Dim palletNumbers As List(Of String) = New List(Of String)
                Dim packIds As New List(Of String)
                Dim pallet As New Pallet(sysArgs, dbTransaction)
                ' Creates binQuantity new in-store pallets against the receipt and fills
                ' palletNumbers with their numbers; a False return carries its reason in err.
                If Not pallet.CreateNewPallets(binTypeId, err, palletNumbers, binQuantity, PalletStatus.PalletStatusIndex.Instore, receiptId, dbTransaction) Then
                    Throw New Exception(err)
                End If
                Dim pack As New Pack(sysArgs, dbTransaction)
                ' Creates binQuantity times unitsPerPallet in-store packs for the planting, batch
                ' and product, e.g. 5 bins of 20 units give 100 packs, with their ids collected in
                ' packIds.
                If Not pack.CreateReceiptedPacks(plantingId, batchId, productId, receiptDate, facilityId, err, packIds, (binQuantity * unitsPerPallet),
                                                 unitWeight, , receiptDate, , PackStatus.PackStatusIndex.Instore, dbTransaction) Then
                    Throw New Exception(err)
                End If
                ' Need to populate a transportation list then create a TransHeader record
                Dim counter As Integer = 0
                Dim transactionManager As New TransactionManager(sysArgs, dbTransaction) With {.UseBulkMethods = Registry.AppReg(sysArgs, dbTransaction).UseBulkMethods}
                ' Every pack move below is recorded against this one transaction header, which is
                ' processed once after the loop.
                Dim transHeader As TransHeader = transactionManager.CreateTransHeader(TransTypeIndex.SupplyGrainger)
                Dim transportDict As New Dictionary(Of String, List(Of String))
                ' Slices packIds into consecutive runs of unitsPerPallet for each pallet in order,
                ' e.g. with 20 per pallet the first pallet gets packs 0 to 19 and the second 20 to
                ' 39; the counter advances by the same amount each pass.
                For Each palletNo As String In palletNumbers
                    Dim iterationPackIds As List(Of String) = packIds.GetRange(counter, unitsPerPallet)
                    If Not pallet.MovePacksToPallet(palletNo, iterationPackIds, err, dbTransaction, transHeader) Then
                        Throw New Exception(err)
                    End If
                    counter += CInt(unitsPerPallet)
                    transportDict.Add(palletNo, iterationPackIds)
                Next
                Dim transManager As New TransactionManagerProcessObjects(sysArgs, dbTransaction, transHeader)
                ' Processing the header applies the recorded pack movements; it has to run before
                ' binIds is read, because the ids come from its TransPack entries.
                transactionManager.Process(transManager)
                ' binIds receives each distinct pallet id that appears in the header's pack
                ' records, which is how the caller learns the ids of the new bins.
                binIds = transHeader.TransPack.Select(Function(tp) tp.PalletId).Distinct().ToList()
                Dim receipting As New InwardsReceipt(sysArgs, dbTransaction)
                ' The pallets are receipted to the facility under the same transaction, so a
                ' failure here also leaves the pallets and packs uncommitted.
                If Not receipting.ReceiptPalletToFacility(palletNumbers, facilityId, receiptId, err, , dbTransaction) Then
                    Throw New Exception(err)
                End If
                dbTransaction.Commit()
            End Using
            ' Cached object events are released only after the commit has succeeded.
            sysArgs.ObjectEvents.CacheObjectTypeCommit()
            result = New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            sysArgs.ObjectEvents.CacheDrop()
            result = New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Could not create bins, {0}", ex.Message))
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Counts the non-deleted pallets on receipts dated on the harvest day, optionally narrowed by
    ''' supplier, product and bin type. It returns 0 for an empty date, for no matching rows and for
    ''' any error.
    ''' </summary>
    Public Function GetQuickReceiptBinCount(ByVal harvestDate As Date, ByVal supplierId As Integer, ByVal productId As Integer, ByVal binTypeId As Integer) As Integer
        Try
            ' The empty date value is treated as no date and ends in the Catch, which returns 0.
            If harvestDate = Constants.EmptyDateValue Then
                Throw New Exception()
            End If
            Dim sqlText As String = "SELECT COUNT(DISTINCT dbo.Pallet.PalletId) AS PalletCount " &
                                   "FROM dbo.InwardsReceipt INNER JOIN " &
                                   "dbo.InwardsReceiptPallet ON dbo.InwardsReceipt.InwardsReceiptId = dbo.InwardsReceiptPallet.InwardsReceiptId INNER JOIN " &
                                   "dbo.Pallet ON dbo.InwardsReceipt.InwardsReceiptId = dbo.Pallet.InwardsReceiptId"
            ' Grouping by date, supplier, pallet type and product can yield several rows, so their
            ' counts are summed below, e.g. groups of 3 and 4 pallets return 7.
            Dim sqlGroupBy As String = " GROUP BY dbo.InwardsReceipt.ReceiptedDate, dbo.InwardsReceipt.SupplierId, dbo.Pallet.PalletTypeId, dbo.Pallet.ProductId"
            Dim args As New Torvovia.Core.FilterArguments()
            ' Both date bounds are bound as DbType.Date parameters from the start and end of the
            ' harvest day.
            args.FilterParameters.Add(New FilterParameter(TABLE_NAME, "ReceiptedDate", DbType.Date, harvestDate.StartOfDay, ">=", "HarvestDateStart"))
            args.FilterParameters.Add(New FilterParameter(TABLE_NAME, "ReceiptedDate", DbType.Date, harvestDate.EndOfDay, "<=", "HarvestDateEnd"))
            ' A pallet counts only while its DeletedDate equals the empty date value.
            args.FilterParameters.Add(New FilterParameter("[dbo].[Pallet]", "DeletedDate", DbType.Date, Constants.EmptyDateValue, "="))

            ' A supplier, product or bin type of zero or less adds no filter, so that criterion
            ' matches every value.
            If supplierId > 0 Then
                args.FilterParameters.Add(New FilterParameter(TABLE_NAME, "SupplierId", DbType.Int32, supplierId, "="))
            End If
            If productId > 0 Then
                args.FilterParameters.Add(New FilterParameter("[dbo].[Pallet]", "ProductId", DbType.Int32, productId, "="))
            End If
            If binTypeId > 0 Then
                args.FilterParameters.Add(New FilterParameter("[dbo].[Pallet]", "PalletTypeId", DbType.Int32, binTypeId, "="))
            End If
            Dim sqlWhere As String = CreateWhereFromArrayList(args)
            Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, args, sqlText, sqlWhere, "", sqlGroupBy)
                Dim result As DataTable = ExecuteDataTable(mDb, mDbTransaction, dbCommand)
                If result Is Nothing OrElse result.Rows.Count = 0 Then
                    Throw New Exception()
                End If
                Return result.AsEnumerable().Sum(Function(row) row.NzInt("PalletCount"))
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per receipted pallet and pack grouping, with product attributes and derived
    ''' totals. Packs are reached through InwardsReceiptPack, so only packs recorded against this
    ''' receipt and pallet are counted; any exception returns Nothing.
    ''' </summary>
    Public Function ListReceiptedPalletsDetails(ByVal receiptId As Integer) As DataTable
        Dim arguments As FilterArguments = New FilterArguments()
        arguments.Id = receiptId
        ' Adds the default deleted-date filter on Pack, so deleted packs are left out of the
        ' counts and weights.
        arguments.AddDefaultDeletedDateParameter("Pack", "DeletedDate")
        ' PerCount and PerTCE scale the product's per-pack figures by the pack count, e.g. 40
        ' packs with FruitPerPack 12 give a PerCount of 480.
        Dim returnSql As String = "
SELECT
InwardsReceipt.InwardsReceiptId,
InwardsReceipt.InwardsReceiptNumber,
Pallet.PalletId,
Pallet.PalletNumber,
Pallet.SourcePalletId,
Product.ProductDescription,
Product.ProductId,
Product.FruitPerPack * COUNT(Pack.PackID) AS PerCount,
Product.TCE * COUNT(Pack.PackID) AS PerTCE,
PalletType.PalletTypeDescription,
COUNT(Pack.PackID) AS Units,
MIN(Pack.Weight) AS UnitWeight,
SUM(Pack.Weight) AS PalletWeight,
Product.ProduceId,
Product.HandlingUnitId,
HandlingUnit.CountUnitsAtPalletLevel,
Product.BrandID,
Product.GradeId,
Product.GrowingMethodId,
Product.PackTypeId,
Product.VarietyId,
Pack.HarvestDate,
Pack.PackedOnDate,
Product.ProductSizeId,
Product.ItemBrandId,
Product.FruitLabelId,
Product.ProductGroupID
FROM
InwardsReceiptPack
INNER JOIN Pack ON InwardsReceiptPack.PackId = Pack.PackID
INNER JOIN InwardsReceiptPallet ON InwardsReceiptPack.PalletId = InwardsReceiptPallet.PalletId
AND InwardsReceiptPack.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId
INNER JOIN InwardsReceipt ON InwardsReceiptPallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
INNER JOIN Pallet ON InwardsReceiptPallet.PalletId = Pallet.PalletId
INNER JOIN Product ON Pack.ProductID = Product.ProductId
INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID
INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
"
        Dim returnSqlWhere As String = CreateWhereFromArrayList(arguments)
        Dim returnSqlOrderBy As String = ""
        ' Harvest date and packed-on date are grouped, so a pallet whose packs differ in either
        ' date comes back as more than one row.
        Dim returnSqlGroupBy As String = "
GROUP BY
InwardsReceipt.InwardsReceiptId,
Pallet.PalletId,
Pallet.PalletNumber,
Pallet.SourcePalletId,
Product.ProductDescription,
Product.ProductId,
Product.TCE,
Product.FruitPerPack,
PalletType.PalletTypeDescription,
InwardsReceipt.InwardsReceiptNumber,
Product.ProduceId,
Product.GradeId,
Product.HandlingUnitId,
Pallet.SourcePalletId,
HandlingUnit.CountUnitsAtPalletLevel,
Product.BrandID,
Product.GrowingMethodId,
Product.PackTypeId,
Product.VarietyId,
Pack.HarvestDate,
Pack.PackedOnDate,
Product.ProductSizeId,
Product.ItemBrandId,
Product.FruitLabelId,
HandlingUnit.HandlingUnitId,
Product.ProductGroupID

"
        Try
            Dim result As DataTable
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, arguments, returnSql, returnSqlWhere, returnSqlOrderBy, returnSqlGroupBy)
                result = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            Return result
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class
