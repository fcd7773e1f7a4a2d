' Processes the pallet, tipping and despatch transactions for packs. Most top-level Process_
' methods follow one path. They reject a header with no pack lines (Process_BulkPalletDespatch has
' no such check), save the TransHeader so its ID exists, stamp that ID on each TransPack, and pass
' each line to a Process_TransPack_ helper. Each helper reopens, checks, updates and saves the
' records it needs through the business objects shared in TransactionManagerProcessObjects.
' Top-level methods report failure by setting errMsg and returning False, while the per-line
' helpers throw. Every record is built with mSysArgs and mDbTransaction, so all writes join the
' caller's database transaction.
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.BusinessObjects.GenericBusinessObjects
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransactionManager


#Region "Pallet"


    ''' <summary>
    ''' Moves each pack on the header onto its line's pallet, then rolls up the pallet and queues
    ''' stored-cost recalculation for the affected packruns. Returns False with errMsg for an empty
    ''' line list, a header save failure, a rollup failure or a queue failure, and lets exceptions
    ''' from the per-line helper propagate.
    ''' </summary>
    Private Function Process_PalletisePack(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        ' The log record is only saved once everything has succeeded, so early returns and
        ' exceptions leave no log entry for the run.
        Dim mAppLog As New AppLog(mSysArgs, mDbTransaction)
        mAppLog.AddNew()
        mAppLog.AppLogType = "Transaction"
        mAppLog.AppLogKey = "PalletisePack"
        mAppLog.AppLogMessage = "Pack palletisation"

        ' Read again after the work to give ExecutionTimeSeconds, e.g. a start at 10:00:00.0 and
        ' an end at 10:00:02.5 gives 2.5.
        Dim startTime = Date.UtcNow

        Dim trans_header As TransHeader = processObjects.TransHeader
        ' Checked before anything is written, so an empty transaction saves no header.
        If trans_header.TransPack.Count = 0 Then
            errMsg = "No Trans Pack Records with trans header record."
            Return False
        End If

        ' The header is saved first because its ID is copied onto every pack line below.
        Dim method_result = trans_header.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = "Trans Pallet Save error:" & method_result.ErrorMessage
            Return False
        End If

        For Each my_trans_pack As TransPack In trans_header.TransPack
            my_trans_pack.TransHeaderId = processObjects.TransHeader.ID
            ' The helper throws rather than returning False, so a failing line usually ends the
            ' loop by exception rather than through this branch.
            If Not Process_TransPack_PalletisePack(processObjects, my_trans_pack) Then
                Return False
            End If
        Next

        ' Called only after every pack line has been saved, and before the rollup reads the
        ' pallet.
        Globals.PalletPacksCache.StopCaching()

        'roll up the pallet if the pack numbers have changed
        'but not if we are just swapping the pallet identifier
        If Not processObjects.Pallet.PalletType.SkipRollup Then
            ' processObjects.Pallet holds the pallet the per-line helper opened last, so both the
            ' SkipRollup check and the rollup act on the last line's pallet. RollUpPallet fills
            ' errMsg when it fails.
            If Not RollUpPallet(errMsg, processObjects) Then
                Return False
            End If
        End If

        'Roll up cost variances
        Dim oQueue As StoredCostsProcessQueue = New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
        ' Only distinct packrun IDs are queued, e.g. four packs from packruns 7, 7, 9, 9 queue
        ' just 7 and 9.
        method_result = oQueue.QueuePackrunPalletLines(trans_header.TransPack.Select(Function(p) p.PackrunId).Distinct)
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = method_result.ErrorMessage
            Return False
        End If

        ' Clears only the local reference; processObjects.TransHeader is left unchanged.
        trans_header = Nothing

        mAppLog.ExecutionTimeSeconds = (Date.UtcNow - startTime).TotalSeconds
        mAppLog.SaveRecord()
        mAppLog = Nothing


        Return True

    End Function

    ''' <summary>
    ''' Reassigns one pack to the line's pallet, saves the pallet again and saves the line. Every
    ''' failure throws ArgumentException, so the method only ever returns True.
    ''' </summary>
    Private Function Process_TransPack_PalletisePack(ByVal processObjects As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean

        Dim errMsg As String = String.Empty

        Dim method_result As IMethodResult

        ' Positive IDs, -2 and -3 are accepted; 0, -1 and any other negative value are rejected
        ' before any record is touched.
        If MyTransPack.PalletId <= 0 AndAlso Not {-2, -3}.Contains(MyTransPack.PalletId) Then
            Throw New ArgumentException("Process_TransPack_PalletisePack : TransPack requires PalletID")
        End If

        With processObjects
            'Save changes to pack.pallet_id
            method_result = .Pack.OpenRecord(MyTransPack.PackId)
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_PalletisePack : Open Pack" & method_result.ErrorMessage)
            End If

            ' For OutstoreSold the pack's PalletId is set to -1 and its status is left as stored.
            ' All other types copy both pallet and status from the line.
            If MyTransPack.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.OutstoreSold Then
                .Pack.PalletId = -1
            Else
                .Pack.PalletId = MyTransPack.PalletId
                .Pack.PackStatusId = MyTransPack.PackStatusId
            End If


            method_result = .Pack.SaveRecord
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_PalletisePack : Save Pack" & method_result.ErrorMessage)
            End If

            'Update pallet again in case something has changed in pack to alter the pallet record
            method_result = .Pallet.OpenRecord(MyTransPack.PalletId)
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_PalletisePack : Open Pallet " & method_result.ErrorMessage)
            End If

            method_result = .Pallet.SaveRecord
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException("Process_TransPack_PalletisePack : Save Pallet " & method_result.ErrorMessage)
            End If

        End With

        ' The line is saved last, carrying the header ID its caller stamped on it.
        method_result = MyTransPack.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ArgumentException("Process_TransPack_PalletisePack : Save MyTransPack " & method_result.ErrorMessage)
        End If

        Return True

    End Function

#End Region

#Region "Tipping"

    ''' <summary>
    ''' Drives tipping and untipping. It saves the header, stamps its ID on each pack line and hands
    ''' each line to Process_TransPack_PackRetip, returning False with errmsg only for an empty line
    ''' list or a header save failure.
    ''' </summary>
    Private Function Process_PackRetip(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim method_result As IMethodResult

        Dim transHeader As TransHeader = processObjects.TransHeader
        If transHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pack records with trans header record."
            Return False
        End If

        method_result = transHeader.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errmsg = String.Format("Trans Pack Save err: {0}", method_result.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In transHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_PackRetip(processObjects, myTransPack) Then
                Return False
            End If
        Next

        transHeader = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Validates the pack's current status against the transaction type, then writes the line's
    ''' status to the pack and saves both. A Tipping transaction needs an Instore pack; any other
    ''' type reaching here needs a Tipped pack.
    ''' </summary>
    Private Function Process_TransPack_PackRetip(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPack As TransPack) As Boolean
        Dim method_result As IMethodResult

        With processObject.Pack

            method_result = .OpenRecord(myTransPack.PackId)
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Process_TransPack_PackReTip : " & method_result.ErrorMessage)
            End If

            ' The header type is the only switch, e.g. an untip line for a pack still Instore
            ' fails the Tipped check and throws with the pack's LookupField.
            If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.Tipping Then
                'Sanity check for the pack status before retipping
                If .PackStatusId <> DorleZaConstants.PackStatusIndex.Instore Then
                    Throw New Exception("Process_TransPack_PackReTip : " & String.Format("Can only tip instore packs {0}", .LookupField))
                End If
            Else
                'Sanity check for the pack status before unretipping
                If .PackStatusId <> DorleZaConstants.PackStatusIndex.Tipped Then
                    Throw New Exception("Process_TransPack_PackReTip : " & String.Format("Can only untip tipped packs {0}", .LookupField))
                End If
            End If



            'Set pack status accordingly
            .PackStatusId = myTransPack.PackStatusId
            ' The new status is taken as given from the TransPack line and is not derived here.
            method_result = .SaveRecord
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Process_TransPack_PackReTip : " & method_result.ErrorMessage)
            End If

            method_result = myTransPack.SaveRecord
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception("Process_TransPack_PackReTip : " & method_result.ErrorMessage)
            End If

        End With

        Return True

    End Function
#End Region

#Region "Pallet and Pack Changes"


    ''' <summary>
    ''' Despatches whole pallets in bulk. Instead of saving record by record, it builds lists and
    ''' writes them through BulkTransactionManager, inserts first and then updates. An empty pack
    ''' list is allowed here; the pack-specific steps are then skipped.
    ''' </summary>
    Private Function Process_BulkPalletDespatch(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        Dim method_result As IMethodResult

        Dim transHeader As TransHeader = processObjects.TransHeader

        method_result = transHeader.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Trans Pack Save err: {0}", method_result.ErrorMessage)
            Return False
        End If

        'List of records to insert
        Dim despatchPallets = transHeader.TransPallet.Select(Function(tp) New DespatchPallet With {.DespatchId = tp.DespatchId, .PalletId = tp.PalletId}).ToList

        ' One DespatchPack row per pack line, copying despatch, pack, pallet, order line and
        ' product straight from the line.
        Dim despatchPacks = transHeader.TransPack.Select(Function(tp) New DespatchPack With {.DespatchId = tp.DespatchId, .PackId = tp.PackId, .PalletId = tp.PalletId, .DispatchedOrderLineId = tp.DespatchOrderLineId, .ProductId = tp.ProductId}).ToList
        'List of records to update
        Dim updatePallets As New List(Of DorleZa.Interfaces.IBulkTransactionClass)
        ' Filled below: pallet updates by the per-pallet helper, pack updates from
        ' GetPacksForBulkUpdate.
        Dim updatePacks As New List(Of DorleZa.Interfaces.IBulkTransactionClass)

        For Each my_trans_pallet As TransPallet In transHeader.TransPallet
            my_trans_pallet.TransHeaderId = processObjects.TransHeader.ID
            ' Each pallet line is stamped with the header ID and given updatePallets, which is
            ' bulk-updated further down.
            If Not Process_TransPallet_BulkPalletDespatch(processObjects, my_trans_pallet, updatePallets) Then
                Return False
            End If
        Next

        'Shared values for all packs
        Dim sharedValues As Dictionary(Of String, Integer)

        ' FacilityId and PackStatusID come from the first pack line only and are passed as values
        ' shared by the whole pack list.
        If transHeader.TransPack.Count > 0 Then
            sharedValues = New Dictionary(Of String, Integer)
            sharedValues.Add("FacilityId", transHeader.TransPack.First.FacilityId)
            sharedValues.Add("PackStatusID", transHeader.TransPack.First.PackStatusId)

            'Get list of existing packs to update
            updatePacks = New Pack(mSysArgs, mDbTransaction).GetPacksForBulkUpdate(transHeader.TransPack, sharedValues, Nothing)
        End If

        'Reassign packs with new parent tran ID
        For Each my_trans_pack In transHeader.TransPack
            ' Pack lines get the header ID here, before the bulk insert writes them; pallet lines
            ' were stamped in the loop above.
            my_trans_pack.TransHeaderId = transHeader.ID
        Next


        ' Insert order: despatch pallets, pallet lines, despatch packs, pack lines.
        Dim insertLists = {
            CType(despatchPallets, IEnumerable(Of DorleZa.Interfaces.IBulkTransactionClass)),
            transHeader.TransPallet,
            despatchPacks,
            transHeader.TransPack}

        ' Updates run only after every insert has succeeded: pallets first, then packs.
        Dim updateLists() = {updatePallets, updatePacks}

        'Expanded code to allow debugger to show variable values

        Dim bulkTransMngr As New BulkTransactionManager(mSysArgs, mDbTransaction)
        ' Empty lists are skipped. The first failing list returns False with its message, and
        ' lists already processed have been written within the transaction.
        For Each list In insertLists
            If list.Count > 0 Then
                method_result = bulkTransMngr.Process(list, BulkTransactionManager.BulkTransactionType.Insert, True)
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = method_result.ErrorMessage
                    Return False
                End If
            End If
        Next

        For Each list In updateLists
            If list.Count > 0 Then
                method_result = bulkTransMngr.Process(list, BulkTransactionManager.BulkTransactionType.Update, True)
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = method_result.ErrorMessage
                    Return False
                End If
            End If
        Next

        transHeader = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Despatches or amends individual packs. It saves the header, stamps its ID on each pack line
    ''' and hands each line to Process_TransPack_PackDespatch, returning False with errMsg only for
    ''' an empty line list or a header save failure.
    ''' </summary>
    Private Function Process_PackDespatch(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim method_result As IMethodResult

        Dim transHeader As TransHeader = processObjects.TransHeader
        If transHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        method_result = transHeader.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Trans Pack Save err: {0}", method_result.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In transHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_PackDespatch(processObjects, myTransPack) Then
                Return False
            End If
        Next

        transHeader = Nothing

        Return True

    End Function


    ''' <summary>
    ''' Collects one pack for a bulk update without saving it. A new Pack object is made on each
    ''' call, so every entry appended to packList is a separate instance carrying the line's
    ''' facility and status.
    ''' </summary>
    Private Function Process_TransPack_BulkPackDespatch(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPack As TransPack, ByVal packList As List(Of DorleZa.Interfaces.IBulkTransactionClass)) As Boolean

        Dim errMsg As String = String.Empty

        Dim method_result As IMethodResult

        Dim myPack As New Pack(mSysArgs, mDbTransaction)
        With myPack
            ' Uniqueness validation is turned off on this instance only.
            .SkipUniquenessValidation = True

            ' Opens by ID with only ConcurTimeStamp requested as a property, so the object carries
            ' little beyond what is set below.
            method_result = .OpenRecordWithProperties(New Pack.FilterArguments With {.Id = myTransPack.PackId}, New String() {"ConcurTimeStamp"})
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPack_PackDespatch: {0}", method_result.ErrorMessage))
            End If

            'Update facility ID
            .FacilityId = myTransPack.FacilityId
            .PackStatusId = myTransPack.PackStatusId
            ' Nothing is saved here; the caller must write packList itself.
            packList.Add(myPack)

        End With

        Return True

    End Function

    ''' <summary>
    ''' Handles one pack line of a despatch. DespatchLine, OutstoreUnallocateDespatch and
    ''' BulkPalletDespatch add a DespatchPack row; every other type removes the existing row, and
    ''' the DespatchPallet row once no packs remain. The pack's status is then checked and its new
    ''' status and facility saved, and finally the line is saved.
    ''' </summary>
    Private Function Process_TransPack_PackDespatch(ByVal processObject As TransactionManagerProcessObjects, ByVal myTransPack As TransPack) As Boolean

        Dim method_result As IMethodResult
        Dim errMsg As String = String.Empty

        'Count of despatchPacks
        Dim numberOfPacks As Integer
        'Save despatch pack record in the TransPack record if a new despatched pack was added
        With processObject.DespatchPack

            ' The same three types decide the status check further down, so the add and remove
            ' paths stay paired with the despatch and amend checks.
            If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DespatchLine OrElse
                processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.OutstoreUnallocateDespatch OrElse
                processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.BulkPalletDespatch Then
                'Adding a new one

                .AddNew()
                .PalletId = myTransPack.PalletId
                .PackId = myTransPack.PackId
                .DispatchedOrderLineId = myTransPack.DespatchOrderLineId
                .DespatchId = myTransPack.DespatchId
                'Update despatchPallet product ID to make faster queries
                .ProductId = myTransPack.Pack.ProductId
                method_result = .SaveRecord
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = method_result.ErrorMessage
                    Throw New Exception("Process_TransPack_PackDespatch : " & errMsg)
                End If

                'Save despatch pack ID in the quantity line to be deleted later when the despatch is unprocessed
                myTransPack.DespatchPackId = .ID

            Else
                'Updating an existing one

                Dim filter_args As New DespatchPack.FilterArguments
                ' Pallet, despatch and pack together pick out the one DespatchPack row to remove.
                With filter_args
                    .PalletId = myTransPack.PalletId
                    .DespatchId = myTransPack.DespatchId
                    .PackId = myTransPack.PackId
                End With

                ' The row is opened before the delete so its ID and order line can be copied onto
                ' the TransPack line.
                method_result = .OpenRecordByFilterArguments(filter_args)
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = method_result.ErrorMessage
                    Throw New Exception("Process_TransPack_PackDespatch : " & errMsg)
                End If

                'Save despatch pack ID in the quantity line to be deleted later when the despatch is unprocessed
                myTransPack.DespatchPackId = .ID

                'Save dispatched order line for later reference
                myTransPack.DespatchOrderLineId = .DispatchedOrderLineId

                'Because we are deleting the record, within the transaction, always forcibly set the enforce delete property
                'to true - otherwise it won't delete
                .EnforceDelete = True
                method_result = .DeleteRecordsByFilterArguments(filter_args, True, False)
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = method_result.ErrorMessage
                    Throw New Exception("Process_TransPack_PackDespatch : " & errMsg)
                End If


                'Delete the pallet if necessary
                filter_args = New DespatchPack.FilterArguments
                filter_args.PalletId = myTransPack.PalletId
                filter_args.DespatchId = myTransPack.DespatchId
                ' Counts the packs still on this pallet for this despatch, e.g. removing the last
                ' one gives 0 and the DespatchPallet row goes too; with 2 left it stays.
                numberOfPacks = .RecordCount(filter_args)

                If numberOfPacks = 0 Then

                    Dim despatchPallet = processObject.DespatchPallet

                    Dim despatchPalletSearchFilter = New DespatchPallet.FilterArguments With {
                        .PalletId = myTransPack.PalletId,
                        .DespatchId = myTransPack.DespatchId
                    }
                    method_result = despatchPallet.OpenRecordByFilterArguments(despatchPalletSearchFilter)
                    ' A missing DespatchPallet row is not an error; the delete is simply skipped.
                    If method_result.Result = IMethodResult.MethodResultStatus.Success Then

                        despatchPallet.EnforceDelete = True
                        method_result = despatchPallet.DeleteRecordsByFilterArguments(despatchPalletSearchFilter, True, False)
                        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                            errMsg = method_result.ErrorMessage
                            Throw New Exception("Process_TransPack_PackDespatch : " & errMsg)
                        End If

                    End If

                    despatchPallet = Nothing

                End If

            End If
        End With

        ' Opened on both paths to read the order type, which only the amend check uses.
        With processObject.Despatch
            method_result = .OpenRecord(myTransPack.DespatchId)
            If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                errMsg = method_result.ErrorMessage
                Throw New Exception("Process_TransPallet_PalletDespatch : " & errMsg)
            End If

            Dim orderTypeId As Integer = .Order.OrderTypeId

            'The pack is disappearing off to feed the order so remove it from stock
            processObject.Pack.AddNew()

            With processObject.Pack
                'Avoid unique validation of same customer code on slightly different pack records
                .SkipUniquenessValidation = True

                ' AddNew clears whatever an earlier line left in the shared Pack object before
                ' this pack is opened.
                method_result = .OpenRecord(myTransPack.PackId)
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception("Process_TransPack_PackDespatch : " & method_result.ErrorMessage)
                End If

                If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DespatchLine OrElse
                    processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.OutstoreUnallocateDespatch OrElse
                    processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.BulkPalletDespatch Then
                    ' An allocated pack may only be despatched on the despatch it was most
                    ' recently allocated to.
                    If .PackStatusId = DorleZaConstants.PackStatusIndex.Allocated Then
                        'If lines can be despatched from the same order and customer
                        'we check if the pallet is allocated to the current despatch

                        Dim despatchAllocatePackFilter = New DespatchAllocatePack.FilterArguments With {.PackId = .ID}
                        ' Allocations for the pack are fetched using the current local time, and
                        ' the newest by CreatedDateTime counts as the latest.
                        Dim allocatePacks As List(Of DespatchAllocatePack) = processObject.DespatchAllocatePack.ListAsDespatchAllocatePacksByPackId(despatchAllocatePackFilter.PackId, Now)

                        Dim latestDespatch As DespatchAllocatePack = allocatePacks.OrderByDescending(Function(pa) pa.CreatedDateTime).FirstOrDefault

                        If latestDespatch Is Nothing Then
                            Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {.LookupField} has not been allocated to a dispatch")
                        End If

                        ' Trace: with the latest allocation on another despatch and
                        ' EnableDespatchingFromSameOrder on, the pack passes only if both
                        ' despatches share an order; with the setting off, any other despatch
                        ' throws.
                        If latestDespatch.DespatchId <> myTransPack.DespatchId Then
                            If Registry.AppReg(mSysArgs, mDbTransaction).EnableDespatchingFromSameOrder Then
                                If latestDespatch.Despatch.OrderId <> myTransPack.Despatch.OrderId Then
                                    'The latest despatch it has been allocated to is not from the same order.
                                    If allocatePacks.Count > 0 Then
                                        Throw New Exception($"Process_TransPallet_PalletDespatch : Cannot despatch Pallet {.LookupField}. This is not the latest despatch this pallet has been allocated to")
                                    Else
                                        Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {.LookupField} has been allocated to another despatch.")
                                    End If
                                End If
                            Else
                                If allocatePacks.Count > 0 Then
                                    Throw New Exception($"Process_TransPallet_PalletDespatch : Cannot despatch Pallet {.LookupField}. This is not the latest despatch this pallet has been allocated to")
                                Else
                                    Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {.LookupField} has been allocated to another despatch.")
                                End If
                            End If
                        End If
                    ' A pack that is not allocated must be Instore, otherwise despatch is refused.
                    ElseIf .PackStatusId <> DorleZaConstants.PackStatusIndex.Instore Then
                        'Sanity check for the pack status before despatching
                        Throw New Exception($"Pack {.LookupField} is not instore and cannot be despatched")
                    End If
                Else
                    'Sanity check for the pack status before amending
                    If .PackStatusId <> DorleZaConstants.PackStatusIndex.BulkPalletDespatched AndAlso
                .PackStatusId <> DorleZaConstants.PackStatusIndex.Despatched AndAlso
                orderTypeId <> OrderType.OrderTypeIndex.Transfer AndAlso orderTypeId <> OrderType.OrderTypeIndex.SaleAndTransfer Then
                        ' Throws only when all four conditions hold. So a Transfer or
                        ' SaleAndTransfer order lets a pack in any status be amended, e.g. an
                        ' Instore pack on a Transfer order passes.
                        Throw New Exception($"Pack {.LookupField} must already be despatched to amend the record.")
                    End If
                End If

                ' Only an unallocate despatch moves the pack onto the line's pallet; other types
                ' keep its current pallet.
                If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.OutstoreUnallocateDespatch Then
                    .PalletId = myTransPack.PalletId
                End If

                'Set pack status accordingly
                .PackStatusId = myTransPack.PackStatusId

                'Update facility ID
                .FacilityId = myTransPack.FacilityId

                ' Status and facility from the line are both written in this single save.
                method_result = .SaveRecord
                If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception("Process_TransPack_PackDespatch : " & method_result.ErrorMessage)
                End If

            End With

        End With

        ' Saved after the pack, so the line stores the DespatchPackId and order line captured
        ' above.
        method_result = myTransPack.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception("Process_TransPack_PackDespatch : " & method_result.ErrorMessage)
        End If

        Return True

    End Function

#End Region

#Region "Despatch"

    ''' <summary>
    ''' Runs a despatch transaction. It saves the header, stamps its ID on each pack line and hands
    ''' each line to Process_TransPack_DespatchTransaction, returning False with errmsg only for an
    ''' empty line list or a header save failure.
    ''' </summary>
    Private Function Process_DespatchTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim method_result As IMethodResult

        Dim transHeader As TransHeader = processObjects.TransHeader
        If transHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pack records with trans header record."
            Return False
        End If

        method_result = transHeader.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errmsg = String.Format("TransHeader Save err: {0}", method_result.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In transHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_DespatchTransaction(processObjects, myTransPack) Then
                Return False
            End If
        Next

        transHeader = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Deletes despatches. It saves the header, stamps its ID on each pack line and hands each line
    ''' to Process_TransPack_DespatchDelete, returning False with errmsg only for an empty line list
    ''' or a header save failure.
    ''' </summary>
    Private Function Process_DespatchDelete(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim method_result As IMethodResult

        Dim transHeader As TransHeader = processObjects.TransHeader
        If transHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pack records with trans header record."
            Return False
        End If

        method_result = transHeader.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            errmsg = String.Format("TransHeader Save err: {0}", method_result.ErrorMessage)
            Return False
        End If

        For Each myTransPack As TransPack In transHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_DespatchDelete(processObjects, myTransPack) Then
                Return False
            End If
        Next

        transHeader = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Deletes the line's despatch if it still exists, then saves the line. Several lines may share
    ''' one DespatchId: the first line deletes the despatch, and later ones find no record and skip
    ''' straight to saving.
    ''' </summary>
    Private Function Process_TransPack_DespatchDelete(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

        With processObjects.Despatch
            If .RecordExists(transPack.DespatchId) Then
                ' On a failed delete this throws with the delete error message, like the other
                ' child steps.
                Dim deleteResult As IMethodResult = .DeleteRecord(transPack.DespatchId, True, True)
                If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Process_TransPack_DespatchDelete : {0}", deleteResult.ErrorMessage))
                End If
                ' The deletion event is raised only after the delete succeeded, with the despatch
                ' ID as the changed object.
                mSysArgs.ObjectEvents.ObjectChanged("Despatch", IObjectEvents.zalbeRexAction.rObjectDeleted, transPack.DespatchId)
            End If
        End With

        Dim method_result As IMethodResult

        ' The line is saved even when the despatch was already gone, so every line of the header
        ' is recorded.
        method_result = transPack.SaveRecord
        If method_result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPack_DespatchDelete : {0}", method_result.ErrorMessage))
        End If

        Return True
    End Function

#End Region

End Class
