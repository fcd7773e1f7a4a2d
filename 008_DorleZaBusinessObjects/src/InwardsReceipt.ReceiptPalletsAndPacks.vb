' Receipts pallets and packs against an inwards receipt at a facility by building a transaction
' header of pallet and pack records and handing it to TransactionManager.Process.
' ReceiptPalletsComplete creates new packs on existing pallets, slicing a pack-number list pallet
' by pallet. It then fills a pallet-to-pack-id map, optionally refreshes the pallet packaging
' summary and sends a pack-receipted notification. ReceiptPalletToFacility moves existing pallets
' with all their packs, and ReceiptPacksToFacility moves single packs onto one pallet. Each method
' opens, commits and caches its own transaction only when the caller passes none; otherwise commit
' and rollback are left to the caller.
Imports DorleZa.Interfaces
Imports System.Drawing.Color
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports DorleZa.Models.Notifications

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject

    ''' <summary>
    ''' Returns True on success. Any exception, including ones raised by the lookups below, is
    ''' caught, its message is copied into errMsg and False is returned. packNumbers is ByRef so a
    ''' generated list flows back to the caller. palletPacksMap must be non-null because entries are
    ''' added to it, not created with it. pickerPacks, when given, is decremented in place.
    ''' </summary>
    Public Function ReceiptPalletsComplete(
            palletNumbers As List(Of String),
            unitsPerPallet As Integer,
            ByRef packNumbers As List(Of String),
            packWeight As Decimal,
            packDate As Date,
            facilityId As Integer,
            receiptId As Integer,
            plantingId As Integer,
            batchId As Integer,
            productId As Integer,
            ByRef errMsg As String,
            pickRateId As Integer,
            receiptedDate As Date,
            pickerId As Integer,
            ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)),
            Optional trans As Common.DbTransaction = Nothing,
            Optional updatePackagingInventory As Boolean = True,
            Optional isFairTrade As Boolean = False,
            Optional pickerPacks As Dictionary(Of Integer, Integer) = Nothing,
            Optional productIssueLineId As Integer = -1) As Boolean

        ' The caller owns the transaction when it passes one. Only when trans is Nothing does this
        ' method open the connection, start the object-event cache, commit, roll back and close.
        Dim ownsTrans As Boolean = (trans Is Nothing)
        Dim cnr As Common.DbConnection = Nothing
        Dim pallets As New List(Of Pallet)

        Try
            If ownsTrans Then
                cnr = mSysArgs.Db.CreateConnection
                cnr.Open()
                trans = cnr.BeginTransaction
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' The header groups every pallet and pack record built below, so that one Process call
            ' applies them together inside trans.
            Dim tm As New TransactionManager(mSysArgs, trans) With {.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods}
            Dim th As TransHeader
            th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.InwardsReceiptComplete, "")
            Dim batchRule As BatchCreationRule.BatchCreationRuleIndex

            Dim ri As IMethodResult
            Dim fac As New Facility(mSysArgs, trans)
            ri = fac.OpenRecord(facilityId)
            If ri.Result <> IMethodResult.MethodResultStatus.Success Then
                errMsg = ri.ErrorMessage
                Throw New Exception(errMsg)
            End If

            ' Pack creation needs a packer on the facility; failing here, before any records are
            ' built, leaves the transaction untouched.
            If fac.PackerId <= 0 Then
                errMsg = $"Cannot create packs: Packer not set for facility {fac.FacilityDescription}"
                Throw New Exception(errMsg)
            End If

            batchRule = fac.GetBatchCreationRule

            ' Every pallet gets exactly unitsPerPallet packs, e.g. 3 pallets at 40 per pallet need
            ' 120 pack numbers.
            Dim totalPacks As Integer = (unitsPerPallet * palletNumbers.Count)
            fac = Nothing

            ' Numbers are generated only when the caller supplies none. A supplied list must hold
            ' at least totalPacks entries, or the GetRange below throws and the method returns
            ' False.
            If (packNumbers Is Nothing) OrElse (packNumbers.Count = 0) Then
                packNumbers = Pack.GeneratePackNumbers(mSysArgs, facilityId, totalPacks)
            End If

            Dim prd As New Product(mSysArgs, trans)
            Dim plantingProps() As String = {"BestBeforeDays", "DisplayUntilDays"}
            Dim prodFilt As New Product.FilterArguments
            With prodFilt
                .Id("=") = productId
            End With
            ' Row 0 is read directly, so an unknown productId raises an exception that is caught
            ' below. Both day counts are offsets from packDate, e.g. BestBeforeDays of 10 gives a
            ' best-before date ten days after packing.
            Dim prdData As DataTable = prd.FetchListWithProperties(prodFilt, plantingProps)
            Dim bestBeforeDays As Integer = prdData.Rows(0).NzInt("BestBeforeDays")
            Dim displayUntilDays As Integer = prdData.Rows(0).NzInt("DisplayUntilDays")

            Dim bestBeforeDate As Date = packDate.AddDays(bestBeforeDays)
            Dim displayUntilDate As Date = packDate.AddDays(displayUntilDays)

            Dim bch As New Batch(mSysArgs, trans)
            With bch
                Dim propList() As String = {"HarvestDate"}
                Dim batchFilt As New Batch.FilterArguments
                With batchFilt
                    .Id("=") = batchId
                End With
                bch.OpenRecordWithProperties(batchFilt, propList)
            End With
            ' The batch harvest date is used only when the facility's rule is batch per harvest
            ' date.
            Dim hvDate As Date = bch.HarvestDate
            Dim fieldPackQualityId As Integer = -1
            Dim defPackQualId As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs, trans)
            ' Stays -1 unless field pack quality is enabled in the application registry. Even
            ' then, it is applied only to plantings that use internal pack quality.
            If defPackQualId.EnableFieldPackQuality Then
                fieldPackQualityId = CType(defPackQualId.DefaultFieldPackQualityId, Integer)
            End If

            Dim plantingObj As New Planting(mSysArgs, trans)
            Dim internalPackQuality As Boolean = plantingObj.GetInternalPackQuality(plantingId)
            Dim packNumbersNdx As Integer = 0

            ' Read once before the loop, so each pallet is checked against the
            ' product-to-pallet-type setup only when this setting is on.
            Dim bValidateProductToPallet As Boolean = Registry.AppReg(mSysArgs, trans).ValidateProductToPalletTypeOnPalletisation
            Dim p As New Pallet(mSysArgs, trans)
            Dim palletFilt As New Pallet.FilterArguments
            palletFilt.PalletNumbers("=") = palletNumbers
            ' Pallets come in the order this query returns them, and pack numbers are handed out
            ' in that order, not in the order of palletNumbers.
            For Each pallet In p.ListAsPalletsWithProperties(
                    palletFilt,
                    {"FullPalletNumber", "PalletNumber", "PalletTypeId"})

                If bValidateProductToPallet Then
                    Dim productToPalletType As IMethodResult = New ProductToPalletType(mSysArgs, trans).OpenRecordByProductIdPalletTypeId(
                        productId, pallet.PalletTypeId)
                    If productToPalletType.Result <> IMethodResult.MethodResultStatus.Success Then
                        errMsg =
                            "Product cannot be palletised. Please set up the correct Product to Pallet Type " &
                            productToPalletType.ErrorMessage
                        Throw New Exception(errMsg)
                    End If
                End If
                ' Every pallet gets status Instore here, whatever the receipt status setting that
                ' decides the pack status.
                Dim tp As TransPallet = th.CreateTransPallet
                tp.PalletId = CType(pallet.ID, Integer)
                tp.LookupField = pallet.LookupField
                tp.FullPalletNumber = pallet.FullPalletNumber
                tp.InwardsReceiptId = receiptId
                tp.FacilityId = facilityId
                tp.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                tp.PalletTypeId = pallet.PalletTypeId

                ' Takes the next unitsPerPallet numbers. With 40 per pallet the second pallet gets
                ' indexes 40 to 79, because packNumbersNdx advances after each pallet.
                Dim packNumbersForPallet = packNumbers.GetRange(packNumbersNdx, unitsPerPallet)

                For Each packNo As String In packNumbersForPallet
                    If pickerPacks IsNot Nothing Then
                        'If picker does not have more packs when pallet has been started, assign it to another picker who had more packs than any other individual
                        Dim newPicker = pickerPacks.Where(Function(x) x.Value > 0).First
                        pickerId = newPicker.Key
                        pickerPacks(pickerId) = pickerPacks(pickerId) - 1
                    End If

                    Dim tpk As TransPack = th.CreateTransPack
                    ' PackId -1 marks a pack still to be created. The ids are read back from these
                    ' records after processing, when the label map is built.
                    tpk.PackId = -1
                    tpk.LookupField = packNo
                    tpk.PlantingId = plantingId
                    tpk.PackrunId = -1
                    tpk.PackedOnDate = packDate
                    tpk.ProductId = productId
                    tpk.BestBeforeDate = bestBeforeDate
                    tpk.PalletId = CType(pallet.ID, Integer)
                    ' Packs start as JustInwarded when inwards receipt status is in use, otherwise
                    ' directly as Instore.
                    tpk.PackStatusId = If(Registry.AppReg(mSysArgs).UseInwardsReceiptStatus, PackStatus.PackStatusIndex.JustInwarded, PackStatus.PackStatusIndex.Instore)
                    tpk.PackedOrderLineId = -1
                    tpk.ReTippedPackrunId = -1
                    tpk.DespatchOrderLineId = -1
                    tpk.DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
                    tpk.PackJobId = -1
                    tpk.DespatchId = -1
                    tpk.BatchId = batchId
                    tpk.FacilityId = facilityId
                    tpk.Weight = packWeight
                    tpk.PickRateId = pickRateId
                    tpk.DisplayUntilDate = displayUntilDate
                    tpk.PickerId = pickerId
                    tpk.InwardsReceiptId = receiptId
                    tpk.ProductIssueLineId = productIssueLineId

                    ' Only plantings flagged for internal pack quality get the registry default;
                    ' all others get -1.
                    If internalPackQuality Then
                        tpk.FieldPackQualityId = fieldPackQualityId
                    Else
                        tpk.FieldPackQualityId = -1
                    End If

                    ' Any other batch rule leaves HarvestDate at whatever the record already
                    ' holds.
                    Select Case batchRule
                        Case BatchCreationRule.BatchCreationRuleIndex.BatchPerHarvestDate
                            tpk.HarvestDate = hvDate
                        Case BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting
                            tpk.HarvestDate = packDate
                    End Select
                    tpk.FairTrade = isFairTrade

                Next
                packNumbersNdx += unitsPerPallet
                pallets.Add(pallet)

            Next

            Dim pto As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            ' Process runs only when at least one pallet matched. With none, nothing is written,
            ' no entries are added to the map, and the method still returns True.
            If th.TransPallet.Count > 0 Then
                tm.Process(pto)
            End If

            'Map pallets to packs for printing labels 
            For Each palletId As IGrouping(Of Integer, TransPack) In th.TransPack.GroupBy(Function(tp) tp.PalletId)
                ' The pallet number is taken from the pallet record with the same id and becomes
                ' the map key.
                Dim palletNo = th.TransPallet.Where(Function(tp) tp.PalletId = palletId.Key).Select(Function(tp) tp.LookupField).FirstOrDefault
                Dim packIds = (From ids In palletId Select ids.PackId).ToList
                If Not palletPacksMap.ContainsKey(palletNo) Then
                    palletPacksMap.Add(palletNo, New List(Of Integer))
                End If
                ' Union merges with any ids already in the map for that pallet and drops
                ' duplicates, so repeated calls with the same map accumulate packs per pallet.
                palletPacksMap(palletNo) = palletPacksMap(palletNo).Union(packIds).ToList
            Next

            If updatePackagingInventory Then
                Dim findPallets As New Pallet.FilterArguments
                findPallets.PalletNumbers("=") = palletNumbers.ToList
                ' The data is fetched after processing, inside the same transaction, so the
                ' packaging summary sees the packs just created.
                Dim dt As DataTable = p.FetchDataForReceiptTransaction(findPallets)
                ri = UpdatePalletPackagingSummary(receiptId, False, dt, facilityId, trans, True)
                If ri.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception($"Error updating packaging summary: {ri.ErrorMessage}")
                End If
            End If

            'Send a Pack Receipted Notification
            Dim packRctd As New PackReceiptedNotification(SysArgs, trans) With {
                .PackIds = palletPacksMap.Values.SelectMany(Function(x) x).ToArray
            }
            ' Sent before commit and carries every pack id in the map, including ids the caller
            ' put there before this call.
            SysArgs.ObjectEvents.SendNotification(packRctd)

            If ownsTrans Then
                ' CacheObjectTypeCommit follows the commit and CacheDrop follows a rollback, so
                ' cached object events are released according to the transaction's outcome.
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then
                If ownsTrans Then
                    trans.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errMsg = ex.Message
            Return False
        Finally
            If cnr IsNot Nothing Then
                If ownsTrans Then
                    cnr.Close()
                End If
            End If

        End Try
    End Function

    ''' <summary>
    ''' Moves existing pallets and all their packs to facilityId under receiptId. On any exception
    ''' it returns False and fills errMsg, with the same transaction ownership rules as above.
    ''' </summary>
    Public Function ReceiptPalletToFacility(palletNumbers As IList(Of String),
                                   facilityId As Integer,
                                   receiptId As Integer,
                                   ByRef errMsg As String,
                                   Optional skipReceiptValidation As Boolean = False,
                                   Optional trans As Common.DbTransaction = Nothing,
                                   Optional updatePackagingInventory As Boolean = True,
                                   Optional deviceName As String = "",
                                   Optional productIssueLineId As Integer = -1) As Boolean

        Dim ownsTrans As Boolean = (trans Is Nothing)
        Dim cnr As Common.DbConnection = Nothing
        Try
            If ownsTrans Then
                cnr = mSysArgs.Db.CreateConnection
                cnr.Open()
                trans = cnr.BeginTransaction
                mSysArgs.ObjectEvents.CacheStart()
            End If

            Dim tm As New TransactionManager(mSysArgs, trans) With {.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods}
            Dim th As TransHeader
            th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReceivePalletsToFacility, deviceName)

            Dim p As New Pallet(mSysArgs, trans)
            Dim findPallets As New Pallet.FilterArguments
            findPallets.PalletNumbers("=") = palletNumbers.ToList

            ' Rows are grouped by PalletId below, with each row giving one pack. Pallet fields are
            ' read from the first row of each group.
            Dim dt As DataTable = p.FetchDataForReceiptTransaction(findPallets)

            'If Using inwards Goods - update pallet status based on receipt status
            Dim palletStatusId As Integer = PalletStatus.PalletStatusIndex.Instore
            Dim packStatusId As Integer = PackStatus.PackStatusIndex.Instore
            ' When the receipt is not in Occupied status, pallets and packs are set to Inbound
            ' instead of Instore. A failed OpenRecord throws and fails the whole call.
            If Registry.AppReg(mSysArgs).UseInwardsReceiptStatus Then
                Dim receipt As New InwardsReceipt(mSysArgs, trans)
                receipt.OpenRecord(receiptId).ThrowIfError()

                If receipt.InwardsReceiptStatusId <> InwardsReceiptStatus.InwardsReceiptStatusIndex.Occupied Then
                    palletStatusId = PalletStatus.PalletStatusIndex.Inbound
                    packStatusId = PackStatus.PackStatusIndex.Inbound
                End If
            End If

            For Each pc As IGrouping(Of Integer, DataRow) In dt.AsEnumerable.GroupBy(Function(dr) dr.NzInt("PalletId"))
                Dim tp As TransPallet = th.CreateTransPallet
                tp.PalletId = pc.Key
                tp.LookupField = pc.First.NzStr("PalletNumber")
                tp.FullPalletNumber = pc.First.NzStr("FullPalletNumber")
                tp.InwardsReceiptId = receiptId
                tp.FacilityId = facilityId
                tp.PalletStatusId = palletStatusId
                tp.PalletTypeId = pc.First.NzInt("PalletTypeId")
                ' The flag is carried on each pallet record for the processing step to read.
                tp.SkipReceiptValidation = skipReceiptValidation
                For Each dr As DataRow In pc
                    Dim tk As TransPack = th.CreateTransPack
                    tk.PalletId = pc.Key
                    tk.InwardsReceiptId = receiptId
                    tk.FacilityId = facilityId
                    tk.PackId = dr.NzInt("PackId")
                    tk.LookupField = dr.NzStr("PackNumber")
                    tk.PackStatusId = packStatusId
                    tk.PickerId = dr.NzInt("PickerId")
                    tk.ProductIssueLineId = productIssueLineId
                Next
            Next

            Dim pto As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            ' Processing is skipped when no pack rows matched; the method then writes nothing but
            ' still returns True.
            If th.TransPallet.Count > 0 Then
                tm.Process(pto)
            End If

            If updatePackagingInventory Then
                ' Uses the same rows that were fetched before processing, not a fresh read.
                Dim ri As IMethodResult = UpdatePalletPackagingSummary(receiptId, False, dt, facilityId, trans, True)
                If ri.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception($"Error updating packaging summary: {ri.ErrorMessage}")
                End If
            End If

            If ownsTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then
                If ownsTrans Then
                    trans.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errMsg = ex.Message
            Return False
        Finally
            If cnr IsNot Nothing Then
                If ownsTrans Then
                    cnr.Close()
                End If
            End If

        End Try
    End Function

    ''' <summary>
    ''' Moves the named packs onto one pallet at facilityId. No pallet record is built and the
    ''' packaging summary is not updated.
    ''' </summary>
    Public Function ReceiptPacksToFacility(packs As IList(Of String),
                                   palletNumber As String,
                                   facilityId As Integer,
                                   receiptId As Integer,
                                   ByRef errMsg As String,
                                   Optional trans As Common.DbTransaction = Nothing) As Boolean

        Dim ownsTrans As Boolean = (trans Is Nothing)
        Dim cnr As Common.DbConnection = Nothing
        Dim pallets As New List(Of Pallet)
        Try
            If ownsTrans Then
                cnr = mSysArgs.Db.CreateConnection
                cnr.Open()
                trans = cnr.BeginTransaction
                mSysArgs.ObjectEvents.CacheStart()
            End If

            Dim tm As New TransactionManager(mSysArgs, trans) With {.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods}
            Dim th As TransHeader
            th = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReceivePalletsToFacility, "")

            ' One Pack object is reopened for each number, so the ID and PickerId copied below
            ' come from the pack opened last.
            Dim k As New Pack(mSysArgs, trans)
            Dim p As New Pallet(mSysArgs, trans)
            p.OpenRecordByPalletNumber(palletNumber)
            For Each packNumber As String In packs
                k.OpenRecordByPackNumber(packNumber)
                Dim tk As TransPack = th.CreateTransPack
                tk.PalletId = CType(p.ID, Integer)
                tk.InwardsReceiptId = receiptId
                tk.FacilityId = facilityId
                tk.PackId = CType(k.ID, Integer)
                tk.LookupField = packNumber
                tk.PackStatusId = PackStatus.PackStatusIndex.Instore
                tk.PickerId = k.PickerId
            Next

            Dim pto As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            ' The check uses the pack count because this method builds no pallet records.
            If th.TransPack.Count > 0 Then
                tm.Process(pto)
            End If

            If ownsTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            If trans IsNot Nothing Then
                If ownsTrans Then
                    trans.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errMsg = ex.Message
            Return False
        Finally
            If cnr IsNot Nothing Then
                If ownsTrans Then
                    cnr.Close()
                End If
            End If

        End Try
    End Function

End Class
