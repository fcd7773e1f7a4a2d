' Completes stock transactions for a TransHeader, either by collecting entities into lists and
' writing them with BulkTransactionManager or by opening and saving each pallet and pack record
' one at a time. Every path saves the TransHeader first so its ID can be stamped onto each
' TransPallet and TransPack before those are written. Receipt paths link pallets and packs to
' their inwards receipt, and the paths for existing stock also move each pallet and pack to the
' trans record's facility and status. For pallets from another facility, facility and status are
' checked first. Each path saves an AppLog entry, timed from its start, only on success; early
' failure returns leave the log unsaved.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports DorleZa.DapperObjects.OneWayDbQuery
Partial Public Class TransactionManager
    ''' <summary>
    ''' Set from AppReg at the start of each bulk method and read by
    ''' Process_TransPallet_BulkReceiptTransaction to decide whether receipted pallets must be
    ''' InTransit or Instore, so it must be assigned before that helper runs; the record-by-record
    ''' pallet path reads AppReg itself instead.
    ''' </summary>
    Private _useTransitStatus As Boolean

    ''' <summary>
    ''' Creates packs for a header's trans packs in bulk, then inserts the trans packs pointing at
    ''' them, rolls up pallets and queues stored-cost work per packrun. Returns False with errmsg
    ''' set on the first failure. A failed stored-cost queue does not fail the call and only changes
    ''' the log message.
    ''' </summary>
    Private Function Process_BulkPackCreationComplete(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        'Complete transaction 
        Dim l_AppLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        l_AppLog.AddNew()
        l_AppLog.AppLogType = "Transaction"
        l_AppLog.AppLogKey = "BulkInventoryCreationComplete"
        l_AppLog.AppLogMessage = "Complete inventory creation transaction"
        Dim startTime As Date = Date.UtcNow
        _useTransitStatus = AppReg(mSysArgs, mDbTransaction).UseTransitStatus
        ' The HashSet keeps each packrun once, so three trans packs from packrun 7 queue packrun 7
        ' a single time.
        Dim PackrunList As New HashSet(Of Integer)


        Dim l_TransHeader As TransHeader = processObjects.TransHeader
        ' An empty TransPack list is rejected before anything is written, so the header is never
        ' saved on its own.
        If l_TransHeader.TransPack.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        ' The header is saved first because its ID is copied onto every trans pack below; a failed
        ' save stops the process before any child is touched.
        Dim l_ReturnValue = l_TransHeader.SaveRecord()
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = $"TransHeader Save err: {l_ReturnValue.ErrorMessage}"
            Return False
        End If

        Dim l_Packs As IEnumerable(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)

        ' Lists in this array are bulk-inserted in array order; here it holds only l_Packs, which
        ' Process_TransPack_BulkPackCreation receives for each trans pack.
        Dim l_BulkTransClasses As IEnumerable(Of IBulkTransactionClass)() = {l_Packs}


        For Each pack In l_TransHeader.TransPack
            PackrunList.Add(pack.PackrunId)

            pack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_BulkPackCreation(processObjects, pack, l_Packs) Then
                Return False
            End If
        Next


        Dim l_BulkManager = New BulkTransactionManager(mSysArgs, mDbTransaction)

        'Insert Entities
        For Each bulktranslist In l_BulkTransClasses
            ' The packs must be inserted before the trans packs, whose PackId is looked up from
            ' these inserted packs next.
            l_ReturnValue = l_BulkManager.Process(bulktranslist, BulkTransactionManager.BulkTransactionType.Insert, True)
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If
        Next
        ' Runs after the pack insert so each pack has its ID. Trans packs are matched to packs by
        ' LookupField. If no pack shares the LookupField, FirstOrDefault returns Nothing and reading
        ' ID throws.
        For Each transPack In processObjects.TransHeader.TransPack
            Dim i = transPack
            transPack.PackId = l_Packs.Where(Function(o) o.LookupField = i.LookupField).FirstOrDefault().ID
        Next
        ' Trans packs are inserted only after every PackId has been filled in above.
        l_ReturnValue = l_BulkManager.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, True)
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = l_ReturnValue.ErrorMessage
            Return False
        End If

        l_BulkManager = Nothing
        l_TransHeader = Nothing

        ' RollUpPallet runs only after both bulk inserts succeed, and a False result from it fails
        ' the whole call.
        If Not RollUpPallet(errmsg, processObjects) Then
            Return False
        End If
        Dim storedCostsProcess As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
        l_ReturnValue = storedCostsProcess.QueuePackrunPalletLines(PackrunList)
        ' A queue failure is recorded only in the log message; the method still returns True.
        If Not l_ReturnValue.IsSuccessful Then
            l_AppLog.AppLogMessage = $"Failed to queue pallet lines for stored cost calculation: {l_ReturnValue.ErrorMessage}"
        End If

        ' Elapsed seconds cover the whole method from startTime; the log is saved only on this
        ' success path.
        l_AppLog.ExecutionTimeSeconds = (Date.UtcNow - startTime).TotalSeconds
        l_AppLog.SaveRecord()
        l_AppLog = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Receipts a header's trans packs as newly created packs and links pallets and packs to their
    ''' inwards receipts, all by bulk insert, then rolls up pallets. Unlike
    ''' Process_BulkPackCreationComplete it queues no stored-cost work and does not collect packrun
    ''' IDs.
    ''' </summary>
    Private Function Process_BulkReceiptTransactionComplete(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        'Normal process for now
        'Complete transaction 
        Dim l_AppLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        l_AppLog.AddNew()
        l_AppLog.AppLogType = "Transaction"
        l_AppLog.AppLogKey = "BulkReceiptCreationComplete"
        l_AppLog.AppLogMessage = "Complete receipt process transaction"
        Dim startTime As Date = Date.UtcNow
        _useTransitStatus = AppReg(mSysArgs, mDbTransaction).UseTransitStatus

        Dim l_TransHeader As TransHeader = processObjects.TransHeader
        If l_TransHeader.TransPack.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        Dim l_ReturnValue = l_TransHeader.SaveRecord()
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = $"TransHeader Save err: {l_ReturnValue.ErrorMessage}"
            Return False
        End If

        ' Taken before the loop below sets TransHeaderId on each trans pallet; the bulk insert of
        ' this list happens only after that loop has run.
        Dim l_Pallets As IEnumerable(Of IBulkTransactionClass) = l_TransHeader.TransPallet

        Dim l_InwardsReceiptPallets As List(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)

        Dim l_Packs As IEnumerable(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)

        ' Insert order is new packs, then new inwards receipt pallet links, then trans pallets.
        Dim l_BulkTransClasses As IEnumerable(Of IBulkTransactionClass)() = {l_Packs, l_InwardsReceiptPallets, l_Pallets}


        For Each tp In l_TransHeader.TransPallet
            tp.TransHeaderId = processObjects.TransHeader.ID

            With processObjects.InwardsReceiptPallet
                Dim filters As New InwardsReceiptPallet.FilterArguments
                filters.PalletId("=") = tp.PalletId
                filters.InwardsReceiptId("=") = tp.InwardsReceiptId

                ' Only pallet and receipt pairs with no stored link get a new
                ' InwardsReceiptPallet. The check reads stored records through the shared
                ' processObjects.InwardsReceiptPallet object, not links already queued earlier in
                ' this loop.
                If Not .RecordExists(filters) Then
                    l_InwardsReceiptPallets.Add(New InwardsReceiptPallet With {.PalletId = tp.PalletId, .InwardsReceiptId = tp.InwardsReceiptId})
                End If
            End With
        Next

        For Each pack In l_TransHeader.TransPack
            pack.TransHeaderId = processObjects.TransHeader.ID

            If Not Process_TransPack_BulkPackCreation(processObjects, pack, l_Packs) Then
                Return False
            End If

        Next

        Dim l_BulkManager = New BulkTransactionManager(mSysArgs, mDbTransaction)

        'Insert Entities
        For Each bulktranslist In l_BulkTransClasses
            l_ReturnValue = l_BulkManager.Process(bulktranslist, BulkTransactionManager.BulkTransactionType.Insert, True)
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If
        Next

        ' Same LookupField matching as in Process_BulkPackCreationComplete; a trans pack with no
        ' matching new pack throws when ID is read.
        For Each transPack In processObjects.TransHeader.TransPack
            Dim i = transPack
            transPack.PackId = l_Packs.Where(Function(o) o.LookupField = i.LookupField).FirstOrDefault().ID
        Next

        l_ReturnValue = l_BulkManager.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, True)
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = l_ReturnValue.ErrorMessage
            Return False
        End If

        ' Built only after PackId is assigned above, so each InwardsReceiptPack carries the new
        ' pack's ID along with the trans pack's receipt, pallet and product issue line. Every
        ' trans pack gets a link, with no existence check like the one done for pallets.
        Dim l_InwardsReceiptPacks As IEnumerable(Of IBulkTransactionClass) = processObjects.TransHeader.TransPack.Select(Function(tp) New InwardsReceiptPack With {.InwardsReceiptId = tp.InwardsReceiptId, .PackId = tp.PackId, .PalletId = tp.PalletId, .ProductIssueLineId = tp.ProductIssueLineId}).ToList()
        l_ReturnValue = l_BulkManager.Process(l_InwardsReceiptPacks, BulkTransactionManager.BulkTransactionType.Insert, True)
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = l_ReturnValue.ErrorMessage
            Return False
        End If

        l_BulkManager = Nothing
        l_TransHeader = Nothing

        If Not RollUpPallet(errmsg, processObjects) Then
            Return False
        End If

        l_AppLog.ExecutionTimeSeconds = (Date.UtcNow - startTime).TotalSeconds
        l_AppLog.SaveRecord()
        l_AppLog = Nothing

        Return True
    End Function


    ''' <summary>
    ''' Receipts existing pallets and packs in bulk: inserts receipt links and trans records, and
    ''' updates each pallet's and pack's facility and status. No pack is created and RollUpPallet is
    ''' not called.
    ''' </summary>
    Private Function Process_BulkReceiptTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        'Normal process for now
        'Complete transaction 
        Dim l_AppLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        l_AppLog.AddNew()
        l_AppLog.AppLogType = "Transaction"
        l_AppLog.AppLogKey = "BulkReceiptCreation"
        l_AppLog.AppLogMessage = "Inwards receipt bulk receipt pack and pallet creation"
        Dim startTime As Date = Date.UtcNow
        ' Must be set before the pallet loop below, which reads it through
        ' Process_TransPallet_BulkReceiptTransaction.
        _useTransitStatus = AppReg(mSysArgs, mDbTransaction).UseTransitStatus

        Dim l_TransHeader As TransHeader = processObjects.TransHeader
        ' Only trans packs are counted; a header with packs but no trans pallets passes this
        ' check.
        If l_TransHeader.TransPack.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        Dim l_ReturnValue = l_TransHeader.SaveRecord()
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = $"TransHeader Save err: {l_ReturnValue.ErrorMessage}"
            Return False
        End If

        Dim l_Pallets As IEnumerable(Of IBulkTransactionClass) = l_TransHeader.TransPallet

        ' One link per trans pallet, with no check for an existing link, unlike
        ' Process_BulkReceiptTransactionComplete.
        Dim l_InwardsReceiptPallets As IEnumerable(Of IBulkTransactionClass) = l_TransHeader.TransPallet.Select(Function(tp) New InwardsReceiptPallet With {.InwardsReceiptId = tp.InwardsReceiptId, .PalletId = tp.PalletId}).ToList()
        ' packlist receives the Pallet objects loaded by
        ' Process_TransPallet_BulkReceiptTransaction, and l_InwardsReceiptPacks receives the Pack
        ' objects loaded by Process_TransPack_BulkReceiptTransaction; both lists are bulk-updated
        ' at the end.
        Dim packlist As New List(Of IBulkTransactionClass)
        Dim l_InwardsReceiptPacks As IEnumerable(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)
        ' l_TransPacks holds one new InwardsReceiptPack per trans pack, using the PackId already
        ' present on the trans pack.
        Dim l_TransPacks As IEnumerable(Of IBulkTransactionClass) = l_TransHeader.TransPack.Select(Function(tp) New InwardsReceiptPack With {.InwardsReceiptId = tp.InwardsReceiptId, .PackId = tp.PackId, .PalletId = tp.PalletId}).ToList()
        Dim wholepacklist As List(Of Integer) = l_TransHeader.TransPack.Select(Function(p) p.PackId).ToList()

        For Each tp In l_TransHeader.TransPallet
            tp.TransHeaderId = processObjects.TransHeader.ID
            ' A validation failure here stops the call before any bulk write has been issued; only
            ' the header save has happened by then.
            If Not Process_TransPallet_BulkReceiptTransaction(tp, errmsg, packlist) Then
                Return False
            End If
        Next

        For Each pack In l_TransHeader.TransPack
            pack.TransHeaderId = processObjects.TransHeader.ID
            ' Process_TransPack_BulkReceiptTransaction throws rather than returning False when a
            ' pack cannot be opened, so that failure leaves this method as an exception instead of
            ' an errmsg.
            If Not Process_TransPack_BulkReceiptTransaction(pack, errmsg, l_InwardsReceiptPacks) Then
                Return False
            End If
        Next


        Dim l_ExistingPacks As IEnumerable(Of IBulkTransactionClass) = l_TransHeader.TransPack

        ' Runs in list order: receipt pallet links, trans pallets, receipt pack links and trans
        ' packs are inserted, then the loaded pallets and packs are updated.
        Dim l_BulkTransClasses As IEnumerable(Of Tuple(Of IList, BulkTransactionManager.BulkTransactionType)) = {
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(l_InwardsReceiptPallets, BulkTransactionManager.BulkTransactionType.Insert),
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(l_Pallets, BulkTransactionManager.BulkTransactionType.Insert),
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(l_TransPacks, BulkTransactionManager.BulkTransactionType.Insert),
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(l_ExistingPacks, BulkTransactionManager.BulkTransactionType.Insert),
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(packlist, BulkTransactionManager.BulkTransactionType.Update),
            Tuple.Create(Of IList, BulkTransactionManager.BulkTransactionType)(l_InwardsReceiptPacks, BulkTransactionManager.BulkTransactionType.Update)
            }

        Dim l_BulkManager = New BulkTransactionManager(mSysArgs, mDbTransaction)

        'Insert Entities
        For Each bulktranslist In l_BulkTransClasses
            ' The third argument is False here, where the other bulk paths pass True.
            l_ReturnValue = l_BulkManager.Process(bulktranslist.Item1, bulktranslist.Item2, False)
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If
        Next

        l_BulkManager = Nothing
        l_TransHeader = Nothing

        l_AppLog.ExecutionTimeSeconds = (Date.UtcNow - startTime).TotalSeconds
        l_AppLog.SaveRecord()
        l_AppLog = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Loads one pallet with only the listed properties, validates it when the receipt is
    ''' FromFacility, and queues it in palletList for a later bulk update instead of saving it.
    ''' Returns False with errmsg set when the pallet cannot be opened or fails a check.
    ''' </summary>
    Private Function Process_TransPallet_BulkReceiptTransaction(transPallet As TransPallet, ByRef errmsg As String, palletList As List(Of IBulkTransactionClass)) As Boolean
        Dim _Pallet As New Pallet(mSysArgs, mDbTransaction)
        With _Pallet
            Dim l_PalletFilter As New Pallet.FilterArguments
            l_PalletFilter.Id("=") = transPallet.PalletId
            ' Only the listed properties are loaded, so other Pallet values are not read from
            ' storage here.
            Dim l_ReturnValue = .OpenRecordWithProperties(l_PalletFilter,
                                                     New String() {"PalletNumber", "PalletStatusId", "FacilityId", "LocationRoomId", "ConcurTimeStamp"})
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If

            ' Checks apply only to FromFacility receipts and can be skipped per trans pallet; the
            ' location clear below still runs when validation is skipped.
            If transPallet.GetReceiptType = InwardsReceiptType.InwardsReceiptTypeIndex.FromFacility Then
                If transPallet.SkipReceiptValidation = False Then
                    If .FacilityId <> transPallet.GetReceiptSourceFacility Then
                        errmsg = "Pallet facility does not match the source facility of the inwards receipt."
                        Return False
                    End If
                    ' Example: with UseTransitStatus on, an Instore pallet fails; with it off, an
                    ' InTransit pallet fails.
                    If _useTransitStatus Then
                        If _Pallet.PalletStatusId <> PalletStatus.PalletStatusIndex.InTransit Then
                            errmsg = $"Pallet {.LookupField} has a status of {.PalletStatus.PalletStatusDescription}. Only 'InTransit' pallets may be receipted."
                            Return False
                        End If
                    Else
                        If _Pallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                            errmsg = $"Pallet {.LookupField} has a status of {.PalletStatus.PalletStatusDescription}. Only 'InStore' pallets may be receipted."
                            Return False
                        End If
                    End If
                End If

                ' A pallet arriving from another facility keeps no room location: all five
                ' location IDs are set to -1, but only when a room is set, that is LocationRoomId
                ' above 0.
                If .LocationRoomId > 0 Then
                    .LocationRoomId = -1
                    .LocationRowId = -1
                    .LocationColumnId = -1
                    .LocationHeightId = -1
                    .LocationRoomAreaId = -1
                End If
            End If

            ' Facility and status come from the trans pallet for every receipt type, after any
            ' validation.
            .FacilityId = transPallet.FacilityId
            .PalletStatusId = transPallet.PalletStatusId
            palletList.Add(_Pallet)
        End With
        Return True
    End Function


    ''' <summary>
    ''' Loads a pack with only its ConcurTimeStamp, sets facility and status from the trans pack and
    ''' queues it in packList for a later bulk update. It returns True whenever it returns, and
    ''' never sets errmsg.
    ''' </summary>
    Private Function Process_TransPack_BulkReceiptTransaction(tranPack As TransPack, ByRef errmsg As String, packList As List(Of IBulkTransactionClass)) As Boolean
        Dim _Pack As New Pack(mSysArgs, mDbTransaction)
        With _Pack
            .SkipUniquenessValidation = True
            Dim l_PackFilter As New Pack.FilterArguments
            l_PackFilter.Id("=") = tranPack.PackId
            Dim l_ReturnValue = .OpenRecordWithProperties(l_PackFilter,
                                                          New String() {"ConcurTimeStamp"})
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Process_TransPack_PackTip: {l_ReturnValue.ErrorMessage}")
            End If

            .FacilityId = tranPack.FacilityId
            .PackStatusId = tranPack.PackStatusId

            packList.Add(_Pack)
        End With
        Return True
    End Function


    ''' <summary>
    ''' Record-by-record receipt: saves the header, then passes each trans pallet and trans pack to
    ''' its own helper, which saves as it goes. When amendment is True a header with no trans
    ''' pallets is still saved; trans packs are never required.
    ''' </summary>
    Private Function Process_ReceiptTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String, ByVal amendment As Boolean) As Boolean
        'Complete transaction 
        Dim l_AppLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        l_AppLog.AddNew()
        l_AppLog.AppLogType = "Transaction"
        l_AppLog.AppLogKey = "ReceiptTransaction"
        l_AppLog.AppLogMessage = "Inwards receipt pack and pallet creation"
        Dim startTime As Date = Date.UtcNow

        Dim l_TransHeader As TransHeader = processObjects.TransHeader
        'An amendment is allowed no transpallets, just to change the header, ...probably should do another style of process.
        If Not amendment AndAlso l_TransHeader.TransPallet.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        Dim l_ReturnValue = l_TransHeader.SaveRecord()
        If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = $"TransHeader Save err: {l_ReturnValue.ErrorMessage}"
            Return False
        End If


        ' Pallets are handled before packs; a failure stops the loop, and pallets already
        ' processed stay saved.
        For Each tp In l_TransHeader.TransPallet
            tp.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_ReceiptTransaction(processObjects, tp, errmsg, amendment) Then
                Return False
            End If
        Next

        For Each tp In l_TransHeader.TransPack
            tp.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_ReceiptTransaction(processObjects, tp, errmsg) Then
                Return False
            End If
        Next

        l_TransHeader = Nothing

        l_AppLog.ExecutionTimeSeconds = (Date.UtcNow - startTime).TotalSeconds
        l_AppLog.SaveRecord()
        l_AppLog = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Ensures an inwards receipt link for the pallet, validates the pallet and moves it to the
    ''' trans pallet's facility and status, then saves the trans pallet. Uses the shared
    ''' processObjects.InwardsReceiptPallet and Pallet objects, so their contents change with each
    ''' call.
    ''' </summary>
    Private Function Process_TransPallet_ReceiptTransaction(processObjects As TransactionManagerProcessObjects, transPallet As TransPallet,
                                                            ByRef errmsg As String,
                                                            ByVal amendment As Boolean) As Boolean


        Dim l_ReturnValue As IMethodResult
        Dim l_SaveReturnValue As IMethodResult

        Dim l_InwardsReceiptPalletFilter As New InwardsReceiptPallet.FilterArguments
        With processObjects.InwardsReceiptPallet
            l_InwardsReceiptPalletFilter.PalletId("=") = transPallet.PalletId
            l_InwardsReceiptPalletFilter.InwardsReceiptId("=") = transPallet.InwardsReceiptId
            l_ReturnValue = .OpenRecordByFilterArguments(l_InwardsReceiptPalletFilter)
            ' Any unsuccessful open, not only a missing record, leads to adding and saving a new
            ' link.
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                .AddNew()
                .PalletId = transPallet.PalletId
                .InwardsReceiptId = transPallet.InwardsReceiptId
                l_ReturnValue = .SaveRecord()
                If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errmsg = l_ReturnValue.ErrorMessage
                    Return False
                End If
            End If
        End With

        Dim _Pallet As Pallet = processObjects.Pallet
        With _Pallet
            l_ReturnValue = .OpenRecord(transPallet.PalletId)
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If

            ' This facility check applies to every receipt type but is skipped for amendments; the
            ' FromFacility block below repeats it without the amendment exemption.
            If Not transPallet.SkipReceiptValidation AndAlso Not amendment AndAlso .FacilityId <> transPallet.InwardsReceipt.SourceFacilityId Then
                errmsg = "Pallet facility does not match the source facility of the inwards receipt."
                Return False
            End If

            If transPallet.InwardsReceipt.InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromFacility Then
                If Not transPallet.SkipReceiptValidation Then
                    If .FacilityId <> transPallet.InwardsReceipt.SourceFacilityId Then
                        errmsg = "Pallet facility does not match the source facility of the inwards receipt."
                        Return False
                    End If
                    ' Worked cases: transit status on and not an amendment needs InTransit;
                    ' transit status on with an amendment, or transit status off, needs Instore.
                    If AppReg(mSysArgs, mDbTransaction).UseTransitStatus AndAlso Not amendment Then
                        If .PalletStatusId <> PalletStatus.PalletStatusIndex.InTransit Then
                            errmsg = $"Pallet {.LookupField} has a status of {.PalletStatus.PalletStatusDescription}. Only 'InTransit' pallets may be receipted."
                            Return False
                        End If
                    Else
                        If .PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                            errmsg = $"Pallet {.LookupField} has a status of {.PalletStatus.PalletStatusDescription}. Only 'InStore' pallets may be receipted."
                            Return False
                        End If
                    End If
                End If
                ' As in the bulk helper, a set room location is cleared to -1 on all five location
                ' IDs for FromFacility receipts.
                If .LocationRoomId > 0 Then
                    .LocationRoomId = -1
                    .LocationRowId = -1
                    .LocationColumnId = -1
                    .LocationHeightId = -1
                    .LocationRoomAreaId = -1
                End If
            End If

            .FacilityId = transPallet.FacilityId
            .PalletStatusId = transPallet.PalletStatusId

            ' The pallet is saved before the trans pallet, so a trans pallet save failure leaves
            ' the pallet already updated.
            l_SaveReturnValue = .SaveRecord()
            If l_SaveReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_SaveReturnValue.ErrorMessage
                Return False
            End If
        End With


        l_SaveReturnValue = transPallet.SaveRecord()
        If l_SaveReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = l_SaveReturnValue.ErrorMessage
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same steps for a pack: ensure an inwards receipt pack link, move the pack to the trans
    ''' pack's facility and status, then save the trans pack, using the shared processObjects
    ''' objects.
    ''' </summary>
    Private Function Process_TransPack_ReceiptTransaction(processObjects As TransactionManagerProcessObjects, transPack As TransPack, ByRef errmsg As String) As Boolean
        Dim l_ReturnValue As IMethodResult
        Dim l_SaveReturnValue As IMethodResult


        Dim l_InwardsReceiptPackFilter As New InwardsReceiptPack.FilterArguments
        With processObjects.InwardsReceiptPack
            l_InwardsReceiptPackFilter.PackId("=") = transPack.PackId
            l_InwardsReceiptPackFilter.InwardsReceiptId("=") = transPack.InwardsReceiptId
            l_ReturnValue = .OpenRecordByFilterArguments(l_InwardsReceiptPackFilter)
            ' A new link takes pallet, facility and product issue line from the trans pack; an
            ' existing link is left unchanged.
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                .AddNew()
                .PalletId = transPack.PalletId
                .InwardsReceiptId = transPack.InwardsReceiptId
                .FacilityId = transPack.FacilityId
                .PackId = transPack.PackId
                .ProductIssueLineId = transPack.ProductIssueLineId
                l_ReturnValue = .SaveRecord()
                If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errmsg = l_ReturnValue.ErrorMessage
                    Return False
                End If
            End If
        End With

        Dim _Pack As Pack = processObjects.Pack
        With _Pack
            l_ReturnValue = .OpenRecord(transPack.PackId)
            If l_ReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_ReturnValue.ErrorMessage
                Return False
            End If

            .FacilityId = transPack.FacilityId
            .PackStatusId = transPack.PackStatusId

            ' The pack is saved before the trans pack, so a failed trans pack save leaves the pack
            ' already updated.
            l_SaveReturnValue = .SaveRecord()
            If l_SaveReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = l_SaveReturnValue.ErrorMessage
                Return False
            End If

        End With

        l_SaveReturnValue = transPack.SaveRecord()
        If l_SaveReturnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = l_SaveReturnValue.ErrorMessage
            Return False
        End If

        Return True
    End Function


End Class
