' Creates reworked bins and reads pallet data for the Pallet business class. CreateReworkedBin
' opens its own connection and transaction. It then runs TransactionManager, Pack and
' InwardsReceipt on that shared DbTransaction and commits only when every step has succeeded. The
' query methods turn FilterArguments into a WHERE clause with Data.CreateWhereFromArrayList, build
' the command with Data.CreateCommand on mDb and mDbTransaction, and return a DataTable. Several
' public methods report failure through an IMethodResult, an empty table or Nothing instead of
' throwing. GetPalletDetailDt and ValidatePackingStatus are Shared and work only from the
' arguments they are given.
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces.DorleZaConstants

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    'Lists the markets allowed for the given batches and packruns
    Private Function CreateFilterArgs(batchIds As List(Of Integer), runIds As List(Of Integer), tran As DbTransaction) As IEnumerable(Of Integer)


        ' Gathers market ids from two sources, BatchMarket rows for the given batches and the
        ' markets of the packrun QC lots for the given packruns, and returns their combined set;
        ' despite its name the function returns ids, not filter arguments.
        Dim args As IFilterArguments = New BatchMarket.FilterArguments
        args.FilterParameters.Add(New FilterParameter("[dbo].[BatchMarket]", "BatchId", DbType.Int32, batchIds))
        Dim batchmarkets = New BatchMarket(mSysArgs, tran).ListAsBatchMarkets(args)
        ' Each QC lot's markets are unioned in. Union already drops repeats, and the final
        ' Distinct keeps the result free of duplicates.
        Dim marketids = batchmarkets.Select(Function(bm) bm.MarketId)

        ' The same args variable is reused, now typed for PackrunQcLot, so the BatchMarket filter
        ' does not carry over.
        args = New PackrunQcLot.FilterArguments
        args.FilterParameters.Add(New FilterParameter("[dbo].[PackrunQCLot]", "PackrunId", DbType.Int32, runIds))
        Dim packrunQcLots = New PackrunQcLot(mSysArgs, tran).ListAsPackrunQcLots(args)

        For Each packrunQcLot As PackrunQcLot In packrunQcLots
            marketids = marketids.Union(packrunQcLot.PackrunQcLotMarkets.Select(Function(q) q.MarketId))
        Next
        Return marketids.Distinct
    End Function

    Private Function DeletePalletMarketsForPallet(sysArgs As ISystemArguments, tran As System.Data.Common.DbTransaction, palletId As Integer) As IMethodResult
        Dim palletMarkets = New PalletMarket(sysArgs, tran)
        ' EnforceDelete is set before the delete call. A failed result from
        ' DeleteRecordsByPalletId is passed back unchanged, so callers see its own error message.
        palletMarkets.EnforceDelete = True
        Dim result = palletMarkets.DeleteRecordsByPalletId(palletId, False, True)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Accepts only the Packed and Instore statuses. Any other id, including ones with no
    ''' PalletStatus entry, returns Failure with a fixed message for the user.
    ''' </summary>
    Public Shared Function ValidatePackingStatus(sysArgs As ISystemArguments, statusId As Integer) As IMethodResult

        Dim validStatuses As New List(Of Integer)
        validStatuses.Add(PalletStatus.PalletStatusIndex.Packed)
        validStatuses.Add(PalletStatus.PalletStatusIndex.Instore)
        Dim errorMsg As String = "Pallet must be packed or instore."
        If Not validStatuses.Contains(statusId) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, errorMsg)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Function FetchPackedPalletsDatatable(args As FilterArguments) As DataTable

        ' The status filter is added to whatever WHERE clause the args produce: with "AND" when
        ' the clause is not empty, otherwise as a new WHERE.
        Dim where = Data.CreateWhereFromArrayList(args)
        If where.Length > 0 Then
            where &= " AND (dbo.Pallet.PalletStatusId = 7)"
        Else
            where = " WHERE (dbo.Pallet.PalletStatusId = 7)"
        End If

        ' The inner join to Pack together with the GROUP BY gives one row per pallet with its pack
        ' count. A pallet with no packs has no join rows, so it is left out.
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args,
                                                        "SELECT dbo.Pallet.PalletId, dbo.Pallet.PalletNumber, COUNT(dbo.Pack.PackID) AS Packs" &
                                                        " FROM dbo.Pallet INNER JOIN" &
                                                        " dbo.Pack ON dbo.Pallet.PalletId = dbo.Pack.PalletID",
                                                        where,
                                                        LIST_SQL_ORDER_BY,
                                                        " GROUP BY dbo.Pallet.PalletId, dbo.Pallet.PalletNumber")

            Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)

            Return dt

        End Using

    End Function

    Public Function DespatchScannedPallet(despatchId As Integer, validator As IOrderPalletValidator, undespatch As Boolean, Optional deviceName As String = "") As IMethodResult
        Try
            Dim errorString As String = String.Empty
            ' The transaction type follows the undespatch flag: TT32 to undespatch, TT28 to
            ' despatch.
            Dim transType As TransTypeIndex = If(undespatch, TransTypeIndex.TT32_UndespatchPallet, TransTypeIndex.TT28_DespatchPallet)
            ' Only this pallet's own ID is passed. Any failure in DispatchPallets is thrown here,
            ' caught below and returned as PartialSuccess with its message.
            If Not DispatchPallets(errorString, {ID}, despatchId, transType, 1, undespatch, validator, Nothing, False, deviceName:=deviceName) Then
                Throw New Exception(errorString)
            End If
            Dim palletIds = New List(Of Integer)({ID})
            ' The packaging summary is updated only after the pallet has been despatched. A
            ' failure here also gives PartialSuccess, because the despatch itself has already
            ' happened.
            Dim result As IMethodResult = Despatch.UpdatePackagingSummary(mSysArgs, despatchId, undespatch, palletIds)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return New MethodResult(IMethodResult.MethodResultStatus.PartialSuccess, result.ErrorMessage)
            End If
            result = Nothing

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.PartialSuccess, ex.Message)
        End Try
    End Function

    Public Function CreateReworkedBin(palletNumber As String, palletTypeId As Integer, plantingId As Integer, productId As Integer, receipt As InwardsReceipt, batchId As Integer, numberOfPacks As Integer,
                                      packsDt As DataTable, pickRateId As Integer) As IMethodResult

        Dim errorString As String = String.Empty

        Try
            Dim packNumberList As List(Of String)
            Dim transHeader As TransHeader
            Dim pack As Pack
            Dim result As IMethodResult
            Dim product As Product
            ' All writes below share one transaction on a new connection. If an exception is
            ' thrown before Commit, the Using block disposes the connection and nothing is
            ' committed.
            Using conn As DbConnection = mSysArgs.Db.CreateConnection()
                Dim tran As System.Data.Common.DbTransaction = Nothing

                conn.Open()
                tran = conn.BeginTransaction

                Dim palletType As New PalletType(mSysArgs, tran)
                result = palletType.OpenRecord(palletTypeId)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
                ' A bin pallet type forces one pack, whatever count the caller passed. Rows in
                ' packsDt that have a blank pack number can still replace this value further down.
                If palletType.IsBinPalletType Then
                    numberOfPacks = 1
                End If

                Dim transMgr As New TransactionManager(mSysArgs, tran)
                ' Whether the new pallet gets a default location follows the
                ' AutoLocatePalletOnCreation registry setting.
                transMgr.SetDefaultLocation = Registry.AppReg(mSysArgs, tran).AutoLocatePalletOnCreation
                transHeader = transMgr.CreateTransHeader(TransTypeIndex.TT17_CreateBin)

                product = New Product(mSysArgs, tran)
                result = product.OpenRecord(productId)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception($"Error opening product record: {result.ErrorMessage}")
                End If

                'create the pallet details
                With transHeader.CreateTransPallet
                    ' The full pallet number is computed from the given number, while LookupField
                    ' keeps the number exactly as passed. The pallet starts Instore with no
                    ' despatch, facility, tipped packrun or room, all set to -1.
                    .FullPalletNumber = CalculatePalletNumber(palletNumber, tran)
                    .LookupField = palletNumber
                    .PalletTypeId = palletTypeId
                    .PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                    .DespatchId = -1
                    .InwardsReceiptId = receipt.ID
                    .FacilityId = -1
                    .TippedPackrunId = -1
                    .AllowMixedMaterial = Registry.AppReg(mSysArgs).AllowMixedMaterialPalletsByDefault
                    .MixedMaterial = False
                    .LocationRoomId = -1
                End With

                Dim process = New TransactionManagerProcessObjects(mSysArgs, tran, transHeader)
                ' The pallet must be processed and saved before packs are created, because
                ' MovePacksToPallet finds it by palletNumber.
                transMgr.Process(process)

                pack = New Pack(mSysArgs, tran)

                If packsDt IsNot Nothing AndAlso packsDt.Rows.Count > 0 Then
                    ' Picker details are applied to the rows before they are grouped, with the
                    ' receipt's supplier and receipted date passed along.
                    result = Pack.SetPickers(packsDt, receipt.Supplier, receipt.ReceiptedDate, mSysArgs, tran)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(result.ErrorMessage)
                    End If
                    ' One set of packs is created per PickerId. For example, rows for picker 5 and
                    ' picker 9 lead to two CreateReceiptedPacks calls and two moves, each with
                    ' that group's own pack numbers.
                    For Each pickerGroup In packsDt.AsEnumerable.GroupBy(Function(row) NzInt(row, "PickerId"))
                        packNumberList = (From row In pickerGroup Select PackNumber = NzStr(row, "PackNumber")).ToList

                        ' When the first row of a group has a blank pack number, the group's row
                        ' count becomes the number of packs and an empty list is passed. For
                        ' example, three blank rows give numberOfPacks = 3.
                        If packNumberList.Count > 0 AndAlso packNumberList(0) = "" Then
                            numberOfPacks = packNumberList.Count
                            packNumberList = New List(Of String)
                        End If
                        ' The pack weight comes from the product record opened above, and the
                        ' receipted date is passed as both the pack date and the pick date.
                        If Not pack.CreateReceiptedPacks(plantingId, batchId, productId, receipt.ReceiptedDate, receipt.DestinationFacilityId, errorString, packNumberList, numberOfPacks, product.Weight,
                                                     pickRateId, receipt.ReceiptedDate, NzInt(pickerGroup(0), "PickerId"), PackStatus.PackStatusIndex.Instore, tran, ) Then
                            Throw New Exception(errorString)
                        End If

                        ' Packs are moved onto the new bin under transaction type TT49, so the
                        ' move is recorded against the reworked-bin transaction.
                        If Not MovePacksToPallet(palletNumber, packNumberList, errorString, tran, deviceName:="", transType:=TransTypeIndex.TT49_CreateReworkBin) Then
                            Throw New Exception(errorString)
                        End If
                    Next
                Else
                    packNumberList = New List(Of String)
                    If packNumberList.Count > 0 AndAlso packNumberList(0) = "" Then
                        numberOfPacks = packNumberList.Count
                        packNumberList = New List(Of String)
                    End If
                    ' With no pack table, packs are created with no pick rate and no picker, both
                    ' -1, using the numberOfPacks worked out above.
                    If Not pack.CreateReceiptedPacks(plantingId, batchId, productId, receipt.ReceiptedDate, receipt.DestinationFacilityId, errorString, packNumberList, numberOfPacks, product.Weight,
                                                     -1, receipt.ReceiptedDate, -1, PackStatus.PackStatusIndex.Instore, tran, ) Then
                        Throw New Exception(errorString)
                    End If

                    If Not MovePacksToPallet(palletNumber, packNumberList, errorString, tran, deviceName:="", transType:=TransTypeIndex.TT49_CreateReworkBin) Then
                        Throw New Exception(errorString)
                    End If

                End If

                Dim palletNumbers = New List(Of String)
                palletNumbers.Add(palletNumber)

                ' The pallet is receipted into the receipt's destination facility inside the same
                ' transaction. This is the last step before Commit.
                If Not (New InwardsReceipt(mSysArgs, tran).ReceiptPalletToFacility(palletNumbers, receipt.DestinationFacilityId, receipt.ID, errorString, False, tran)) Then
                    Throw New Exception(errorString)
                End If

                tran.Commit()
            End Using

            ' The auto transfer runs only after the commit, on a freshly opened Pallet with no
            ' transaction. A failure here is only logged, and the method still returns Successful.
            If receipt.DestinationFacility.AutoTransfer Then
                Dim pallet = New Pallet(mSysArgs)
                pallet.OpenRecordByPalletNumber(palletNumber)
                result = pallet.TransferToDestinationFacility(errorString, receipt.InwardsReceiptTypeId, receipt.SourceFacilityId, receipt.DestinationFacilityId, receipt.DestinationFacility.FacilityCode, {pallet})
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Try
                        ' The exception is thrown and caught at once just so that
                        ' mSysArgs.LogError records it together with the pallet number.
                        Throw New Exception($"Error auto transfering pallet {palletNumber}: {result.ErrorMessage}")
                    Catch ex As Exception
                        mSysArgs.LogError(ex)
                    End Try
                End If

            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' Every error thrown above ends up here and is returned as PartialSuccess carrying the
            ' exception message.
            Return New MethodResult(IMethodResult.MethodResultStatus.PartialSuccess, ex.Message)
        End Try

    End Function

    Public Function PartialStockReturnPallet(ByVal pallet As Pallet, ByVal orderId As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Builds a one-row table describing a single pallet. Every column is added by name only, so
    ''' each column holds strings, and booleans and numbers are stored as their text.
    ''' </summary>
    Public Shared Function GetPalletDetailDt(sysArgs As ISystemArguments, pal As Pallet) As DataTable

        Dim dt As New DataTable
        Dim palletLocation As String = String.Empty
        Dim marketHolds As String = String.Empty
        Dim productToPalletType As New ProductToPalletType(sysArgs)
        Dim unitsPerPallet As Integer = 0

        With dt.Columns
            .Add(Pallet.DISPLAY_FIELDNAME)
            .Add("ProductCode")
            .Add("ProductDescription")
            .Add("PalletType")
            .Add("MixedMaterial")
            .Add("Units")
            .Add("Location")
            .Add("MarketHolds")
            .Add("Facility")
            .Add("TippedPackrun")
            .Add("LastTruckLoad")
            .Add("PalletStatus")
            .Add("InwardsProduct")
            .Add("PalletId")
            .Add("PalletTypeCode")
        End With

        Dim dr As DataRow = dt.NewRow
        With pal
            'Apply Pallet values to the Datatable 
            dr("PalletId") = .ID
            dr(Pallet.DISPLAY_FIELDNAME) = .LookupField
            dr("ProductCode") = .Product.ProductCode
            dr("ProductDescription") = .Product.ProductDescription
            dr("PalletType") = .PalletType.PalletTypeDescription
            dr("MixedMaterial") = .MixedMaterial
            dr("Facility") = .Facility.FacilityDescription
            dr("LastTruckLoad") = GetLatestTruckLoadNumber(sysArgs, .ID)
            dr("PalletStatus") = .PalletStatus.PalletStatusDescription
            dr("InwardsProduct") = .Product.InwardsProduct
            dr("PalletTypeCode") = .PalletType.PalletTypeCode
            ' The tipped packrun is read only when the id is positive. Otherwise the column gets
            ' an empty string instead of a lookup.
            If .TippedPackrunId > 0 Then
                dr("TippedPackrun") = .TippedPackrun.DescriptionField
            Else
                dr("TippedPackrun") = ""
            End If
            'Populate the Location Column
            'Room 

            If .LocationRoomId > 0 Then
                palletLocation &= $"{ .LocationRoom.LocationRoomCode } "
                'Row
                If .LocationRowId > 0 Then
                    palletLocation &= $"{ .LocationRow.LocationRowCode } "
                    'Column
                    If .LocationColumnId > 0 Then
                        palletLocation &= $"{ .LocationColumn.LocationColumnCode } "
                    End If
                End If
            End If
            dr("Location") = palletLocation

            If Registry.AppReg(sysArgs).UseMarketRequirements Then
                'Get the Excluded Markets
                Try
                    Dim listPal = New List(Of Integer)
                    listPal.Add(.ID)
                    ' The pallet's id is passed as a one-item list, and the "Excluded Markets"
                    ' value is read from the first returned row. Any exception, including an empty
                    ' result, leaves the holds blank.
                    marketHolds = New vw_PalletExcludedMarkets(sysArgs, Nothing).ExcludedMarketCodesStringForPallets(listPal).Rows(0)("Excluded Markets").ToString
                Catch ex As Exception
                    marketHolds = ""
                End Try
                'ad the market holds found
                dr("MarketHolds") = marketHolds
            Else
                dr("MarketHolds") = ""
            End If


            'Adding the units column to the data table
            'Needs to get the heirarchy of units 1 by weight, 2 by product to pallet type or 3 by number of packs
            Dim filterArgs As New ProductToPalletType.FilterArguments
            ' The ProductToPalletType lookup matches this pallet's product and pallet type, and
            ' only UnitsPerPallet is loaded. If the open fails, unitsPerPallet stays 0.
            filterArgs.ProductId("=") = pal.ProductId
            filterArgs.PalletTypeId("=") = pal.PalletTypeId
            If productToPalletType.OpenRecordWithProperties(filterArgs, {"UnitsPerPallet"}).Result = IMethodResult.MethodResultStatus.Successful Then
                unitsPerPallet = Convert.ToInt32(productToPalletType.UnitsPerPallet) 'Add the units per pallet to the ptpt info
            End If
            ' Bin pallets show their summed pack weight. Products reported in Kg show summed weight
            ' only when the registry setting is on. All other pallets show
            ' "count/UnitsPerPallet", for example "12/40", or the count alone when
            ' UnitsPerPallet is 0 or no ProductToPalletType row was found.
            If .PalletType.IsBinPalletType Then
                ' For bins the pack weights are summed without a unit. For example, packs of 250
                ' and 230 give "480".
                dr("Units") = String.Format("{0}", .Packs.Sum(Function(p) p.Weight))
            Else
                If Registry.AppReg(sysArgs).ModifyPalletEnquiryOnReportingUnit Then
                    Select Case .Product.ReportingUnitId
                        Case OrderUnitType.OrderUnitTypeIndex.Kg
                            dr("Units") = String.Format("{0}", .Packs.Sum(Function(p) p.Weight))
                        Case Else
                            If unitsPerPallet > 0 Then
                                dr("Units") = String.Format("{0}/{1}", .Packs.Count, unitsPerPallet)
                            Else
                                dr("Units") = .Packs.Count
                            End If
                    End Select
                Else
                    If unitsPerPallet > 0 Then
                        dr("Units") = String.Format("{0}/{1}", .Packs.Count, unitsPerPallet)
                    Else
                        dr("Units") = .Packs.Count
                    End If
                End If
            End If
        End With
        dt.Rows.Add(dr)
        Return dt
    End Function

    ''' <summary>
    ''' Returns the distinct pallet numbers that hold packs from the given pack job. An empty list
    ''' means no matches, while Nothing means the query threw.
    ''' </summary>
    Public Function ListPalletNumbersByPackJobId(packJobId As Integer) As List(Of String)
        Dim palletNumbers As New List(Of String)

        Try
            Dim dt = New DataTable

            Dim selectString As String = "SELECT dbo.Pack.PackJobID, dbo.Pallet.PalletNumber" &
                                         " FROM dbo.Pallet INNER JOIN" &
                                         " dbo.Pack ON dbo.Pallet.PalletId = dbo.Pack.PalletID"
            Dim orderBy As String = " ORDER BY dbo.Pallet.PalletNumber"

            ' Grouping by pack job and pallet number gives one row per pallet, and Distinct below
            ' makes the list unique as well.
            Dim groupBy As String = " GROUP BY dbo.Pack.PackJobID, dbo.Pallet.PalletNumber"

            Dim args = New Torvovia.Core.FilterArguments
            args.FilterParameters.Add(New FilterParameter("[dbo].[Pack]", "PackJobID", DbType.Int32, packJobId))
            ' Both the Pallet and the Pack rows must have a DeletedDate later than the current
            ' time. The extra name argument on the Pack filter keeps it apart from the Pallet
            ' DeletedDate filter.
            args.FilterParameters.Add(New FilterParameter(Pallet.TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">"))
            args.FilterParameters.Add(New FilterParameter("[dbo].[Pack]", "DeletedDate", DbType.DateTime, Now, ">", "PackDeletedDate"))
            Dim where As String = Data.CreateWhereFromArrayList(args)

            Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, selectString, where, orderBy, groupBy)

                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)

                If dt.Rows.Count > 0 Then
                    palletNumbers =
                    (From dr In dt.AsEnumerable() Select NzStr(dr, Pallet.DISPLAY_FIELDNAME)).Distinct.ToList
                End If

            End Using
            Return palletNumbers
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns, for each pallet matched by args, its pack count, its weight and whether it counts
    ''' as a part pallet. Any exception returns an empty table rather than Nothing.
    ''' </summary>
    Function ListPalletNumbersByPartPallet(args As FilterArguments, FillByWeightSetting As Boolean) As DataTable
        Dim dt As New DataTable

        Try
            'returns the pallet details
            Dim compareField As String
            ' compareField decides whether pallets are judged by weight or by pack count. When
            ' FillByWeightSetting is on, the handling unit's FillByWeight flag decides; otherwise
            ' the pallet type's bin flag does.
            If FillByWeightSetting Then
                compareField = "HandlingUnit.FillByWeight"
            Else
                compareField = "PalletType.IsBinPalletType"
            End If

            ' IsPartPallet is 0 when there is no ProductToPalletType row. In weight mode it is 1
            ' only when Product.Weight is not zero and the summed pack weight is below it; for
            ' example, a weight of 500 with packs summing to 320 gives 1. In count mode it is 1
            ' only when UnitsPerPallet is not zero and the distinct pack count is below it; for
            ' example, 12 packs against 40 gives 1.
            Dim selString As String = "SELECT Pallet.PalletId ," &
                "Pallet.PalletNumber , " &
                "COUNT(DISTINCT Pack.PackID) AS Packs , " &
                "CASE WHEN " & compareField & " = 1 THEN SUM(Pack.Weight) ELSE 0 END AS BinWeight , " &
                "Product.Weight AS ProductWeight , " &
                "ProductToPalletType.UnitsPerPallet , " &
                "PalletType.IsBinPalletType , " &
                "HandlingUnit.FillByWeight , " &
                "Pallet.PartPallet as CurrentPartPalletIndicator , " &
                "CAST(CASE WHEN ProductToPalletType.UnitsPerPallet Is NULL   " &
                "THEN 0 " &
                "ELSE CASE WHEN " & compareField & " = 1 " &
                "THEN CASE WHEN Product.Weight = 0   " &
                "THEN 0 " &
                "ELSE CASE WHEN SUM(Pack.Weight)  >= Product .Weight " &
                "THEN 0 " &
                "ELSE 1 " &
                "END " &
                "END " &
                "ELSE CASE WHEN ProductToPalletType.UnitsPerPallet = 0 " &
                "THEN 0 " &
                "ELSE CASE WHEN COUNT(DISTINCT Pack.PackId)  >= ProductToPalletType.UnitsPerPallet " &
                "THEN 0 " &
                "ELSE 1 " &
                "END " &
                "END " &
                "END " &
                "END AS BIT) AS IsPartPallet  " &
                "FROM Pallet INNER JOIN  " &
                "Pack On Pallet.PalletId = Pack.PalletID INNER JOIN  " &
                "Product ON Pallet.ProductId = Product.ProductId INNER JOIN  " &
                "PalletType On Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN  " &
                "HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId LEFT OUTER JOIN  " &
                "HandlingUnit As HandlingUnit_1 On Product.HandlingUnitId = HandlingUnit_1.HandlingUnitId LEFT OUTER JOIN  " &
                "ProductToPalletType ON Pallet.PalletTypeId = ProductToPalletType.PalletTypeId AND Product.ProductId = ProductToPalletType.ProductId"

            Dim selStringPartition As String = String.Empty
            Dim selStringOrder As String = String.Empty
            ' Every column the SELECT list uses outside an aggregate appears in this GROUP BY, so
            ' there is one row per pallet. The empty order string leaves the rows unsorted.
            Dim selStringGroup As String = "GROUP BY Pallet.PalletId, Pallet.PalletNumber, PalletType.IsBinPalletType, Product.Weight, ProductToPalletType.UnitsPerPallet, ProductToPalletType.NettWeight, ProductToPalletType.GrossWeight, HandlingUnit.FillByWeight, Pallet.PartPallet"

            selStringPartition = Data.CreateWhereFromArrayList(args)

            Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, selString, selStringPartition, selStringOrder, selStringGroup)

                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)

            End Using

            Return dt

        Catch ex As Exception
            Return New DataTable
        End Try

    End Function

End Class
