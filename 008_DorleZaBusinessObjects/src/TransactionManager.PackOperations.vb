' Applies stock-movement transactions to pack and pallet records. Each operation takes the
' TransHeader held in TransactionManagerProcessObjects and saves it. It then stamps the header's
' ID onto every TransPack or TransPallet child and applies each child to the matching Pack,
' Pallet, Despatch or audit record before saving the child itself. The business objects in
' processObjects are shared and re-opened or reset for each item, so one item's work must finish
' before the next starts. Header-level problems come back as False plus an error message, while
' per-item failures are thrown as exceptions; pack adjust is the one operation that catches them.
' Bulk pack tip instead collects changed packs in memory, writes them and the trans packs in two
' bulk calls, then queues the packrun for stored-cost processing.
Imports DorleZa.BusinessObjects.BusinessObjectHelpers

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports Z.BulkOperations

Partial Public Class TransactionManager

#Region "PROPERTIES"
#End Region
#Region "TRANS PACK - DESPATCH"
    ''' <summary>
    ''' Creates or updates the Despatch for one TransPack and links the two records. A DespatchId of
    ''' 0 means a new despatch is added; any other value opens that despatch, and a failed open
    ''' throws. Either way every despatch field assigned below is overwritten from the TransPack, so
    ''' the TransPack must carry the full despatch data, not only the fields that changed.
    ''' </summary>
    Private Function Process_TransPack_DespatchTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

        Dim returnCode1 As IMethodResult
        Dim returnCode2 As IMethodResult
        Dim myDespatch As Despatch

        myDespatch = processObjects.Despatch
        If transPack.DespatchId = 0 Then
            myDespatch.AddNew()
            ' Only a new despatch draws a reference from the order. An existing despatch keeps the
            ' DespatchRef it was opened with, and that value is copied back to the TransPack after
            ' saving.
            myDespatch.DespatchRef = transPack.Order.GetNextDespatchRef(-1)
        Else
            returnCode1 = myDespatch.OpenRecord(transPack.DespatchId)
            If returnCode1.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
                Throw New Exception(String.Format("Process_TransPack_PackDespatch : {0}", returnCode1.ErrorMessage))
            End If
        End If


        myDespatch.DespatchDate = transPack.DespatchDate
        myDespatch.OrderId = transPack.OrderId
        myDespatch.Truck = transPack.Truck
        myDespatch.Driver = transPack.Driver
        myDespatch.DespatchStatusId = transPack.DespatchStatusId
        myDespatch.EntityAddressId = transPack.EntityAddressId
        myDespatch.DeliveryNote = transPack.DeliveryNote
        myDespatch.ConsignmentId = transPack.ConsignmentId
        myDespatch.SupplierId = transPack.SupplierId
        myDespatch.OutofTownTransportCompanyId = transPack.OutofTownTransportCompanyId
        myDespatch.LocalTransportCompanyId = transPack.LocalTransportCompanyId
        myDespatch.Exported = transPack.Exported
        myDespatch.ChargeableFreight = transPack.CharageableFreight
        ' The TransPack's FacilityId becomes the despatch's source facility.
        myDespatch.SourceFacilityId = transPack.FacilityId
        myDespatch.CustomerPackingNumber = transPack.CustomerPackingNumber
        myDespatch.GstApplicable = transPack.GstApplicable
        myDespatch.PalletSpaces = transPack.PalletSpaces
        myDespatch.ChepDocketNumber = transPack.ChepDocketNumber
        myDespatch.LoadingComplete = transPack.LoadingComplete.Value
        myDespatch.InProgress = transPack.InProgress.Value

        ' The consignment flag is raised only for PackDespatch transactions on a despatch that has
        ' a consignment. For example, a ConsignmentId of 0, or any other trans type, leaves
        ' ConsignmentRequiresUpdate untouched by this method.
        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.PackDespatch AndAlso
        myDespatch.ConsignmentId <> 0 Then
            myDespatch.ConsignmentRequiresUpdate = True
        End If

        returnCode2 = myDespatch.SaveRecord
        If returnCode2.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPack_PackDespatch : {0}", returnCode2.ErrorMessage))
        End If

        ' ID is read after SaveRecord, so a new despatch hands the TransPack the ID it has once
        ' saved. The TransPack is saved only after the despatch save succeeds, so it is never
        ' saved pointing at a despatch whose save failed here.
        transPack.DespatchId = myDespatch.ID
        transPack.DespatchRef = myDespatch.DespatchRef

        ' Only the local reference is cleared; processObjects.Despatch still holds the same object
        ' for the next caller.
        myDespatch = Nothing
        returnCode1 = transPack.SaveRecord
        If returnCode1.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPack_PackDespatch : {0}", returnCode1.ErrorMessage))
        End If

        Return True

    End Function
#End Region

#Region "TRANS PACK - PACK WRITE OFF"

    ''' <summary>
    ''' Writes off every pack listed on the header. An empty TransPack list is rejected before
    ''' anything is saved. The header is saved first, and its ID is copied onto each TransPack just
    ''' before that item is processed. Items run in list order. An exception in one item leaves
    ''' earlier items already saved through their own SaveRecord calls, and it propagates out of
    ''' this method rather than setting errMsg.
    ''' </summary>
    Private Function Process_PackWriteOff(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransPackReturnCode As IMethodResult
        Dim myTransPack As TransHeader

        myTransPack = processObjects.TransHeader
        If myTransPack.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        myTransPackReturnCode = myTransPack.SaveRecord
        If myTransPackReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errMsg = String.Format("Trans Pack Save err: {0}", myTransPackReturnCode.ErrorMessage)
            Return False
        End If


        For Each transPackItem As TransPack In myTransPack.TransPack

            transPackItem.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPack_PackWriteOff(processObjects, transPackItem) = False Then
                Return False
            End If

        Next
        myTransPack = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Marks one pack as written off and makes sure a WriteOffPack audit row exists for it. Returns
    ''' True or throws; no path returns False. The pack is saved first, then the audit row, then the
    ''' TransPack, so a failure at any step stops the later ones.
    ''' </summary>
    Private Function Process_TransPack_PackWriteOff(ByVal processObject As TransactionManagerProcessObjects,
                                    ByVal myTransPack As TransPack) As Boolean

        Dim myReturnCode As IMethodResult
        Dim myPack As Pack
        Dim myWriteOffPack As WriteOffPack

        myPack = processObject.Pack
        myReturnCode = myPack.OpenRecord(myTransPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackWriteOff : " & myReturnCode.ErrorMessage)
        End If

        'This only works for packs with a pack status of "Packed"
        'as this is an FPDC method
        If Application.SessionCache.PalletsCreatedInPackedStatus Then
            If Not myPack.PackStatusId = DorleZaConstants.PackStatusIndex.Packed Then
                Throw New Exception("Process_TransPack_PackWriteOff : " & "Can only write off packs with a status of Packed")
            End If
        Else
            If Not myPack.PackStatusId = DorleZaConstants.PackStatusIndex.Instore Then
                Throw New Exception("Process_TransPack_PackWriteOff : " & "Can only write off instore packs")
            End If
        End If

        ' The new status comes from the TransPack rather than being fixed here, so the caller
        ' decides which status the written-off pack ends in.
        myPack.ReasonForLossId = myTransPack.ReasonForLossId
        myPack.WriteOffValue = myTransPack.WriteOffValue
        myPack.PackStatusId = myTransPack.PackStatusId
        myReturnCode = myPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackWriteOff : " & myReturnCode.ErrorMessage)
        End If

        myPack = Nothing

        'Now update the WriteOffPack Record 
        myWriteOffPack = processObject.WriteOffPack
        ' Opening by pack id serves as the existence test. Any non-success result, not only a
        ' missing row, leads to a new WriteOffPack being added. An existing row is left unchanged,
        ' so writing off the same pack again keeps the first row's user and computer.
        myReturnCode = myWriteOffPack.OpenRecordByPackId(myTransPack.PackId)
        ' Add a new WriteOffPack record
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then

            myWriteOffPack.AddNew()
            myWriteOffPack.PackId = myTransPack.PackId
            myWriteOffPack.PalletId = myTransPack.PalletId
            ' User and computer are taken from the header, so every audit row created by one
            ' transaction records the same user and machine.
            myWriteOffPack.AppUserId = processObject.TransHeader.AppUserId
            myWriteOffPack.ComputerName = processObject.TransHeader.ComputerName
            myReturnCode = myWriteOffPack.SaveRecord
            If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
                Throw New Exception("Process_TransPack_PackWriteOff : " & myReturnCode.ErrorMessage)
            End If
        End If

        myWriteOffPack = Nothing

        myReturnCode = myTransPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackWriteOff : " & myReturnCode.ErrorMessage)
        End If

        Return True
    End Function
#End Region

#Region "TRANS PACK - PACK DELETE"

    ''' <summary>
    ''' Marks every pack on the header as deleted, following the same header-save-then-items order
    ''' as pack write-off. An empty TransPack list returns False before the header is saved. A
    ''' failure in any item throws out of the loop.
    ''' </summary>
    Private Function Process_PackDelete(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransPackReturnCode As IMethodResult
        Dim myTransPack As TransHeader

        myTransPack = processObjects.TransHeader
        If myTransPack.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        myTransPackReturnCode = myTransPack.SaveRecord
        If myTransPackReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errMsg = String.Format("Trans Pack Save err: {0}", myTransPackReturnCode.ErrorMessage)
            Return False
        End If


        For Each transPackItem As TransPack In myTransPack.TransPack

            transPackItem.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPack_PackDelete(processObjects, transPackItem) = False Then
                Return False
            End If

        Next
        myTransPack = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Marks one pack deleted, removes its inwards receipt pack links and makes sure a DeletedPack
    ''' audit row exists. The Pack row itself is kept and updated, not removed. Unlike write-off,
    ''' the pack's current status is not checked, so any pack that opens can be marked deleted.
    ''' Returns True or throws.
    ''' </summary>
    Private Function Process_TransPack_PackDelete(ByVal processObject As TransactionManagerProcessObjects,
                                    ByVal myTransPack As TransPack) As Boolean

        Dim myReturnCode As IMethodResult
        Dim myPack As Pack
        Dim myInwardsReceipt As InwardsReceipt
        Dim myInwardsReceiptPack As InwardsReceiptPack
        Dim myDeletedPack As DeletedPack

        myPack = processObject.Pack
        myReturnCode = myPack.OpenRecord(myTransPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackDelete : " & myReturnCode.ErrorMessage)
        End If

        myPack.PackStatusId = myTransPack.PackStatusId
        myPack.ReasonForLossId = myTransPack.ReasonForLossId
        ' DeletedDate uses Now, the local clock, whereas the app log timings in this file use
        ' UtcNow.
        myPack.DeletedDate = Now
        myPack.PayrollExported = myTransPack.PayrollExported

        myReturnCode = myPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackDelete : " & myReturnCode.ErrorMessage)
        End If

        'Now delete the InwardsReceiptPack Record
        myInwardsReceiptPack = processObject.InwardsReceiptPack
        myInwardsReceipt = processObject.InwardsReceipt
        Dim masterPurchaseOrderId = myInwardsReceipt.MasterPurchaseOrderId

        ' processObject.Pack is the same object opened above, so its ID is the pack being deleted.
        ' The receipt links are removed only after the pack save has succeeded.
        myReturnCode = myInwardsReceiptPack.DeleteRecordsByPackId(processObject.Pack.ID, True, False)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPallet_PalletDelete : " & myReturnCode.ErrorMessage)
        End If

        myDeletedPack = processObject.DeletedPack
        ' Same existence test as the WriteOffPack step: any failed open adds a new DeletedPack
        ' row, and an existing row is kept as it is.
        myReturnCode = myDeletedPack.OpenRecordByPackId(myTransPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then

            myDeletedPack.AddNew()
            myDeletedPack.PackId = myTransPack.PackId
            myDeletedPack.PalletId = myTransPack.PalletId
            myDeletedPack.AppUserId = processObject.TransHeader.AppUserId
            myDeletedPack.ComputerName = processObject.TransHeader.ComputerName
            myReturnCode = myDeletedPack.SaveRecord
            If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
                Throw New Exception("Process_TransPack_PackWriteOff : " & myReturnCode.ErrorMessage)
            End If
        End If

        myDeletedPack = Nothing

        myReturnCode = myTransPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackDelete : " & myReturnCode.ErrorMessage)
        End If

        Return True
    End Function
#End Region

#Region "TRANS PACK - PACK RETURN"

    ''' <summary>
    ''' Returns every pack on the header using the same header-then-items order as the other pack
    ''' operations. An empty list returns False before the header is saved.
    ''' </summary>
    Private Function Process_PackReturn(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransPackReturnCode As IMethodResult
        Dim myTransPack As TransHeader

        myTransPack = processObjects.TransHeader
        If myTransPack.TransPack.Count = 0 Then
            errMsg = "No Trans Pack records with trans header record."
            Return False
        End If

        myTransPackReturnCode = myTransPack.SaveRecord
        If myTransPackReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errMsg = String.Format("Trans Pack Save err: {0}", myTransPackReturnCode.ErrorMessage)
            Return False
        End If

        For Each transPackItem As TransPack In myTransPack.TransPack
            transPackItem.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPack_PackReturn(processObjects, transPackItem) = False Then
                Return False
            End If
        Next

        myTransPack = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Moves one despatched pack to the status carried on its TransPack. Only packs currently in
    ''' Despatched status are accepted; any other status throws before anything is saved for that
    ''' pack. The pack is saved before the TransPack, so the TransPack is not saved when the pack's
    ''' status change fails.
    ''' </summary>
    Private Function Process_TransPack_PackReturn(ByVal processObject As TransactionManagerProcessObjects,
                                    ByVal myTransPack As TransPack) As Boolean

        Dim myHandlingUnitSummary As DespatchHandlingUnitSummary
        Dim myReturnCode As IMethodResult
        Dim myPack As Pack

        myPack = processObject.Pack
        myReturnCode = myPack.OpenRecord(myTransPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackReturn : " & myReturnCode.ErrorMessage)
        End If

        If Not myPack.PackStatusId = DorleZaConstants.PackStatusIndex.Despatched Then
            Throw New Exception("Process_TransPack_PackReturn : " & "Pack Must be despatched to be returned")
        End If

        myHandlingUnitSummary = New DespatchHandlingUnitSummary(mSysArgs, processObject.ProcessObjectsTransaction)


        myPack.PackStatusId = myTransPack.PackStatusId
        myReturnCode = myPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackReturn : " & myReturnCode.ErrorMessage)
        End If

        myReturnCode = myTransPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception("Process_TransPack_PackReturn : " & myReturnCode.ErrorMessage)
        End If

        Return True
    End Function
#End Region

#Region "TRANS PACK - BULK TIP"
    ''' <summary>
    ''' Bulk form of pack tip. Packs are changed in memory and written in one bulk update, and the
    ''' TransPacks in one bulk insert, instead of each record being saved separately. The AppLog row
    ''' is started first but saved only at the very end, so it records elapsed seconds for
    ''' successful runs only; each early return leaves it unsaved. The log, the bulk manager and the
    ''' queue are all built on mDbTransaction.
    ''' </summary>
    Private Function Process_BulkPackTip(ByVal processObjects As TransactionManagerProcessObjects,
                                     ByRef errmsg As String
                                     ) As Boolean

        Dim appLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        appLog.AddNew()
        appLog.AppLogType = "Transaction"
        appLog.AppLogKey = "BulkPackTip"
        appLog.AppLogMessage = "Bulk Pack tip transaction"
        Dim execStart = DateTime.UtcNow

        Dim myReturnCode As IMethodResult
        Dim myTransHeader As TransHeader
        Dim packList As List(Of IBulkTransactionClass)

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pack records with trans header record."
            Return False
        End If

        myReturnCode = myTransHeader.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = String.Format("TransHeader Save err: {0}", myReturnCode.ErrorMessage)
            Return False
        End If


        'Get the packrun id for this operation !!!
        Dim packrunId As Integer = myTransHeader.TransPack.First.PackrunId

        Dim bulkManager As BulkTransactionManager = New BulkTransactionManager(mSysArgs, mDbTransaction)
        packList = New List(Of IBulkTransactionClass)

        ' Grouping by pallet, weight and status only changes the order in which items are visited;
        ' every TransPack in every group is still processed once. The Key fields give the
        ' anonymous type value equality. For example, items (pallet 7, weight 10, status S), (0,
        ' 12, S) and (7, 10, S) form two groups, and the two pallet-7 items are visited together.
        For Each transGrouping In processObjects.TransHeader.TransPack.GroupBy(Function(tp) New With {Key tp.PalletId, Key tp.Weight, Key tp.PackStatusId})

            For Each tranPack As TransPack In transGrouping
                ' TransHeaderId is set in memory only. The TransPacks are not saved one by one but
                ' reach the database in the bulk insert below.
                tranPack.TransHeaderId = processObjects.TransHeader.ID

                If Process_TransPack_BulkPackTip(processObjects, tranPack, packList) = False Then
                    Return False
                End If
            Next
        Next

        'bulk update packs 
        myReturnCode = bulkManager.Process(packList, BulkTransactionManager.BulkTransactionType.Update, True)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Return False
        End If

        'bulk insert trans packs
        myReturnCode = bulkManager.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, True)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Return False
        End If

        bulkManager = Nothing

        ' Queue packrun requires update
        Dim queuePackrunForProcessing As New StoredCostsProcessQueue(mSysArgs, mDbTransaction)

        ' Queuing runs only after both bulk writes succeed, so the stored-costs queue is not asked
        ' to process a packrun whose packs failed to update here.
        myReturnCode = queuePackrunForProcessing.QueuePackrunPalletLines(New Integer() {packrunId})
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Return False
        End If

        myTransHeader = Nothing

        ' execStart was taken before the header save, so the logged time covers the header save,
        ' both bulk writes and the queueing.
        appLog.ExecutionTimeSeconds = (DateTime.UtcNow - execStart).TotalSeconds
        appLog.SaveRecord()
        appLog = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Loads one pack and applies the tip changes to it without saving, then adds it to packList
    ''' for the caller's bulk update. A fresh Pack is created for each item because packList holds
    ''' references. Reusing the shared processObjects.Pack would add the same object repeatedly and
    ''' keep only the last item's values. Returns True or throws.
    ''' </summary>
    Private Function Process_TransPack_BulkPackTip(ByVal processObjects As TransactionManagerProcessObjects,
                                               ByVal tranPack As TransPack,
                                               ByVal packList As List(Of IBulkTransactionClass)
                                               ) As Boolean

        Dim myPack As Pack
        Dim myReturnCode As IMethodResult

        myPack = New Pack(mSysArgs, mDbTransaction) With {.SkipUniquenessValidation = True}
        With myPack

            ' The pack is located by Id through FilterArguments, with ConcurTimeStamp named in the
            ' property list. A failed open throws, so one missing pack stops the whole bulk tip
            ' before any bulk write.
            myReturnCode = .OpenRecordWithProperties(New Pack.FilterArguments With {.Id = tranPack.PackId}, {"ConcurTimeStamp"})

            If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
                Throw New Exception(String.Format("Process_TransPack_PackTip: {0}", myReturnCode.ErrorMessage))
            End If

            .PackStatusId = tranPack.PackStatusId
            .Weight = tranPack.Weight
            ' A PalletId of 0 or less on the TransPack keeps the pack's current pallet; only a
            ' positive id moves it. For example, PalletId 0 leaves a pack on pallet 42, while
            ' PalletId 55 moves it to pallet 55.
            If tranPack.PalletId > 0 Then
                .PalletId = tranPack.PalletId
            End If
            packList.Add(myPack)

        End With
        myPack = Nothing

        Return True

    End Function
#End Region
#Region "TRANS PACK - PACK TIP"
    ''' <summary>
    ''' Per-record form of pack tip: each pack and TransPack is saved as it is visited. Unlike the
    ''' bulk form, no grouping is done and no packrun is queued for stored-cost processing. As in
    ''' the bulk form, the AppLog row is saved only when every item succeeds.
    ''' </summary>
    Private Function Process_PackTip(ByVal processObjects As TransactionManagerProcessObjects,
                                     ByRef errmsg As String
                                     ) As Boolean

        Dim appLog As AppLog = New AppLog(mSysArgs, mDbTransaction)
        appLog.AddNew()
        appLog.AppLogType = "Transaction"
        appLog.AppLogKey = "PackTip"
        appLog.AppLogMessage = "Pack tip transaction"
        Dim execStart = DateTime.UtcNow

        Dim myReturnCode As IMethodResult
        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pack records with trans header record."
            Return False
        End If

        myReturnCode = myTransHeader.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = String.Format("TransHeader Save err: {0}", myReturnCode.ErrorMessage)
            Return False
        End If

        For Each tranPack As TransPack In myTransHeader.TransPack
            tranPack.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPack_PackTip(processObjects, tranPack) = False Then
                Return False
            End If
        Next

        myTransHeader = Nothing

        appLog.ExecutionTimeSeconds = (DateTime.UtcNow - execStart).TotalSeconds
        appLog.SaveRecord()
        appLog = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Applies status, weight and, optionally, pallet to one pack through the shared
    ''' processObjects.Pack, then saves the TransPack. SkipUniquenessValidation is set on the shared
    ''' object and not reset here, so it stays on for any later use of processObjects.Pack. Returns
    ''' True or throws.
    ''' </summary>
    Private Function Process_TransPack_PackTip(ByVal processObjects As TransactionManagerProcessObjects,
                                               ByVal tranPack As TransPack
                                               ) As Boolean

        Dim myPack As Pack
        Dim myReturnCode As IMethodResult

        myPack = processObjects.Pack
        myPack.SkipUniquenessValidation = True
        myReturnCode = myPack.OpenRecord(tranPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPack_PackTip: {0}", myReturnCode.ErrorMessage))
        End If
        myPack.PackStatusId = tranPack.PackStatusId
        myPack.Weight = tranPack.Weight
        ' As in the bulk tip, a non-positive PalletId leaves the pack on its current pallet.
        If tranPack.PalletId > 0 Then
            myPack.PalletId = tranPack.PalletId
        End If
        myReturnCode = myPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPack_PackTip: {0}", myReturnCode.ErrorMessage))
        End If
        myPack = Nothing

        tranPack.SkipDbUniquesness = True
        myReturnCode = tranPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPack_PackTip: {0}", myReturnCode.ErrorMessage))
        End If

        Return True

    End Function
#End Region

#Region "TRANS PALLET - ALLOW MIXED MATERIALS"

    ''' <summary>
    ''' Same header-then-items pattern as the pack operations, but over TransPallet children. An
    ''' empty TransPallet list returns False before the header is saved.
    ''' </summary>
    Private Function Process_AllowMixedMaterials(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransPalletReturnCode As IMethodResult
        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet Records with trans header record."
            Return False
        End If

        myTransPalletReturnCode = myTransHeader.SaveRecord
        If myTransPalletReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errMsg = String.Format("Trans Pallet Save error: {0}", myTransPalletReturnCode.ErrorMessage)
            Return False
        End If

        For Each transPalletItem As TransPallet In myTransHeader.TransPallet
            transPalletItem.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPallet_AllowMixedMaterial(processObjects, transPalletItem) = False Then
                Return False
            End If
        Next
        myTransHeader = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Copies only the AllowMixedMaterial flag from the TransPallet onto the pallet; no status or
    ''' facility check is made. The pallet is saved before the TransPallet, and any failure throws.
    ''' </summary>
    Private Function Process_TransPallet_AllowMixedMaterial(ByVal processObjects As TransactionManagerProcessObjects,
                                                    ByVal tranPallet As TransPallet) As Boolean

        Dim myPallet As Pallet
        Dim myReturnCode As IMethodResult

        myPallet = processObjects.Pallet
        myReturnCode = myPallet.OpenRecord(tranPallet.PalletId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_AllowMixedMaterial: {0}", myReturnCode.ErrorMessage))
        End If
        myPallet.AllowMixedMaterial = tranPallet.AllowMixedMaterial
        myReturnCode = myPallet.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_AllowMixedMaterial: {0}", myReturnCode.ErrorMessage))
        End If
        myReturnCode = tranPallet.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_AllowMixedMaterial: {0}", myReturnCode.ErrorMessage))
        End If
        Return True

    End Function
#End Region

#Region "TRANS PALLET - LOCATE PALLET"

    ''' <summary>
    ''' Moves each pallet on the header to the location carried by its TransPallet. Per-item
    ''' failures, including a facility mismatch, throw out of the loop.
    ''' </summary>
    Private Function Process_LocatePallet(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim myTransPalletReturnCode As IMethodResult
        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet Records with trans header record."
            Return False
        End If

        myTransPalletReturnCode = myTransHeader.SaveRecord
        If myTransPalletReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errMsg = String.Format("Trans Pallet Save error: {0}", myTransPalletReturnCode.ErrorMessage)
            Return False
        End If

        For Each transPalletItem As TransPallet In myTransHeader.TransPallet
            transPalletItem.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPallet_LocatePallet(processObjects, transPalletItem) = False Then
                Return False
            End If
        Next
        myTransHeader = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Sets one pallet's room, row, column, height and room area from its TransPallet, then saves
    ''' the pallet and the TransPallet. Every location field is overwritten with whatever the
    ''' TransPallet holds, so none of the pallet's previous location values survive. Returns True or
    ''' throws.
    ''' </summary>
    Private Function Process_TransPallet_LocatePallet(ByVal processObjects As TransactionManagerProcessObjects,
                                                    ByVal tranPallet As TransPallet) As Boolean

        Dim myPallet As Pallet
        Dim myReturnCode As IMethodResult

        myPallet = processObjects.Pallet
        myReturnCode = myPallet.OpenRecord(tranPallet.PalletId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_LocatePallet: {0}", myReturnCode.ErrorMessage))
        End If
        'Check facilities match
        If tranPallet.LocationRoomId > 0 AndAlso myPallet.PalletStatusId = DorleZaConstants.PalletStatusIndex.InStore Then
            If myPallet.FacilityId <> tranPallet.LocationRoom.FacilityId Then
                Throw New Exception("Process_TransPallet_LocatePallet: Unable to locate pallet, facility of pallet does not match the location room facility")
            End If
        End If
        myPallet.LocationRoomId = tranPallet.LocationRoomId
        ' A row id of 0 is stored as -1 on the pallet, while other values pass through unchanged:
        ' 0 becomes -1, and 5 stays 5. Column, height and room area get no such mapping, so a 0
        ' stays 0 for them.
        If tranPallet.LocationRowId = 0 Then
            myPallet.LocationRowId = -1
        Else
            myPallet.LocationRowId = tranPallet.LocationRowId
        End If

        myPallet.LocationColumnId = tranPallet.LocationColumnId
        myPallet.LocationHeightId = tranPallet.LocationHeightId
        myPallet.LocationRoomAreaId = tranPallet.LocationRoomAreaId
        myReturnCode = myPallet.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_LocatePallet: {0}", myReturnCode.ErrorMessage))
        End If
        myPallet = Nothing

        myReturnCode = tranPallet.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            Throw New Exception(String.Format("Process_TransPallet_LocatePallet: {0}", myReturnCode.ErrorMessage))
        End If
        Return True

    End Function
#End Region

#Region "TRANS PACK - PACK ADJUST"
    ''' <summary>
    ''' Adjusts pack weights for every TransPack on the header, then recalculates pallet lines for
    ''' all those packs. Unlike the other operations here, the whole body sits in a Try. Any
    ''' exception from the per-item method, the bulk path or the recalculation is turned into errmsg
    ''' and a False return instead of propagating.
    ''' </summary>
    Private Function Process_PackAdjust(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Try

            Dim myReturnCode As IMethodResult
            Dim myTransHeader As TransHeader

            myTransHeader = processObjects.TransHeader
            If myTransHeader.TransPack.Count = 0 Then
                errmsg = "No Trans Pack records with trans header record."
                Return False
            End If
            myReturnCode = myTransHeader.SaveRecord
            If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
                errmsg = myReturnCode.ErrorMessage
                errmsg = String.Format("Trans Pack Save err: {0}", errmsg)
                Return False
            End If

            ' UseBulkMethods picks the path. The bulk method handles all items and reports through
            ' errmsg, while the loop below saves each pack and TransPack one at a time.
            If UseBulkMethods Then
                If Process_BulkPackAdjust(processObjects, errmsg) = False Then
                    Return False
                End If
            Else

                For Each transPackItem As TransPack In myTransHeader.TransPack
                    transPackItem.TransHeaderId = processObjects.TransHeader.ID
                    If Process_TransPack_PackAdjust(processObjects, transPackItem) = False Then
                        Return False
                    End If
                Next

            End If

            ' Recalculation runs after either path and covers the pack id of every TransPack on
            ' the header, duplicates included. For example, three TransPacks for packs 4, 4 and 9
            ' pass the list {4, 4, 9}. ThrowIfError raises on failure, and the Catch below turns
            ' that into errmsg.
            myReturnCode = New Pallet(mSysArgs, mDbTransaction).RecalculatePalletLinesByPackIds(
                        myTransHeader.TransPack.AsEnumerable.Select(Function(tp) tp.PackId).ToList)
            myReturnCode.ThrowIfError($"Error calculating pallet lines for packs: {myReturnCode.ErrorMessage}")

            myTransHeader = Nothing

        Catch ex As Exception
            ' Only the exception message is kept; the stack trace and any inner exception are
            ' dropped.
            errmsg = ex.Message
            Return False
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Sets only the weight of one pack from its TransPack, saves the pack and then saves the
    ''' TransPack. The shared processObjects.Pack is reset with AddNew and then loaded with
    ''' OpenRecord, so the weight lands on the pack named by PackId. Returns True or throws; the
    ''' local errmsg only feeds the exception text.
    ''' </summary>
    Private Function Process_TransPack_PackAdjust(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean

        Dim myPack As Pack

        Dim myReturnCode As IMethodResult
        Dim errmsg As String = String.Empty

        processObject.Pack.AddNew()
        myPack = processObject.Pack
        myReturnCode = myPack.OpenRecord(MyTransPack.PackId)
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjust: " & errmsg)
        End If

        myPack.Weight = MyTransPack.Weight

        myReturnCode = myPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjust: " & errmsg)
        End If

        myReturnCode = MyTransPack.SaveRecord
        If myReturnCode.Result <> IMethodResult.MethodResultStatus.MrSuccess Then
            errmsg = myReturnCode.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjust: " & errmsg)
        End If

        Return True

    End Function

#End Region

End Class
