Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Transactions
Imports Dapper
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces

Partial Public Class TransactionManager

    ' Transaction Manager Objects 

#Region " Transaction Process Methods "

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Creates New Pallets
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' <remarks>
    ''' 1) New Pallet records are linked to the transheader record via the 
    ''' 2) Update the transheader Record with newly created object ID when the 
    '''from the object after calling add
    ''' </remarks>
    ''' --------------------------------------------------------------------
    Private Function Process_PalletCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        ' An empty pallet list fails with errmsg before anything is saved.
        If myTransHeader.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet Records with trans header record."
            Return False
        Else

            ' Save Transpallet records with an transheader
            ' Trans Header Object is always responsible to create trans pallet and Trans Pack records linked to this transheader	
            Dim myMethodResult As IMethodResult

            ' The header is saved first so that its ID exists before each trans pallet is stamped
            ' with TransHeaderId below.
            myMethodResult = myTransHeader.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                errmsg = "Trans Pallet Save error:" & errmsg
                Return False
            End If

        End If

        ' Save Pallet Records 
        For Each myTransPallet As TransPallet In myTransHeader.TransPallet
            myTransPallet.TransHeaderId = processObjects.TransHeader.ID
            ' The helper either returns True or throws. A save failure therefore reaches the
            ' caller as an exception, not through errmsg.
            If Not Process_TransPallet_PalletCreation(processObjects, myTransPallet) Then
                Return False
            End If
        Next

        ' Update the Transheader record incase it has been updated
        myTransHeader = Nothing

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Creates a bulk pallet
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' --------------------------------------------------------------------
    Private Function Process_TransPallet_BulkPalletCreation(processObject As TransactionManagerProcessObjects, palletList As IList(Of IBulkTransactionClass), MyTransPallet As TransPallet) As Boolean

        Dim myPallet As New Pallet(mSysArgs, mDbTransaction)
        With myPallet
            .LookupField = MyTransPallet.LookupField
            .FullPalletNumber = MyTransPallet.FullPalletNumber
            .PalletTypeId = MyTransPallet.PalletTypeId
            .PalletStatusId = MyTransPallet.PalletStatusId
            .InwardsReceiptId = MyTransPallet.InwardsReceiptId
            .FacilityId = MyTransPallet.FacilityId
            .AllowMixedMaterial = MyTransPallet.AllowMixedMaterial
            .MixedMaterial = MyTransPallet.MixedMaterial
            .HarvestEventId = MyTransPallet.HarvestEventId
            .StorageTypeId = MyTransPallet.StorageTypeId
            .PickTypeId = MyTransPallet.PickTypeId
            .AlternatePalletNumber = MyTransPallet.AlternatePalletNumber
            .ExternalPalletNumber = MyTransPallet.ExternalPalletNumber
            ' The location is copied only when SetDefaultLocation is on and the room ID is
            ' positive. Otherwise the pallet keeps whatever location it gets by default.
            If SetDefaultLocation And MyTransPallet.LocationRoomId > 0 Then
                .LocationRoomId = MyTransPallet.LocationRoomId
            End If

            ' Nothing is saved here. The pallet is only added to the list for a later bulk
            ' operation.
            palletList.Add(myPallet)
        End With

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Creates a pallet from a trans pallet record
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' --------------------------------------------------------------------
    Private Function Process_TransPallet_PalletCreation(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPallet As TransPallet) As Boolean

        Dim myMethodResult As IMethodResult
        Dim errmsg As String = String.Empty

        ' Pallet Object
        processObject.Pallet.AddNew()
        With processObject.Pallet
            .LookupField = MyTransPallet.LookupField
            .FullPalletNumber = MyTransPallet.FullPalletNumber
            .PalletTypeId = MyTransPallet.PalletTypeId
            .PalletStatusId = MyTransPallet.PalletStatusId
            .InwardsReceiptId = MyTransPallet.InwardsReceiptId
            .FacilityId = MyTransPallet.FacilityId
            .AllowMixedMaterial = MyTransPallet.AllowMixedMaterial
            .MixedMaterial = MyTransPallet.MixedMaterial
            .HarvestEventId = MyTransPallet.HarvestEventId
            .StorageTypeId = MyTransPallet.StorageTypeId
            .PickTypeId = MyTransPallet.PickTypeId
            .AlternatePalletNumber = MyTransPallet.AlternatePalletNumber
            .ExternalPalletNumber = MyTransPallet.ExternalPalletNumber
            .SourcePalletId = MyTransPallet.SourcePalletId
            If SetDefaultLocation And MyTransPallet.LocationRoomId > 0 Then
                .LocationRoomId = MyTransPallet.LocationRoomId
            End If

            myMethodResult = .SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                Throw New Exception("Process_TransPallet_PalletCreation : " & errmsg)
            End If

            ' Copied back after the save, so the trans pallet holds the value the pallet has once
            ' saved.
            MyTransPallet.LookupField = .LookupField
        End With

        ' The pallet ID is only available after SaveRecord, so this assignment must follow the
        ' save.
        MyTransPallet.PalletId = CInt(processObject.Pallet.ID)

        ' Transpallet Object 
        myMethodResult = MyTransPallet.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletCreation : " & errmsg)
        End If

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Despatch  Pallets
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' <remarks>
    ''' 1) Despatch Pallet records are linked to the transheader record via the 
    ''' 2) Update the transheader Record with newly created object ID when the 
    '''from the object after calling add
    ''' </remarks>
    ''' --------------------------------------------------------------------
    Private Function Process_PalletDespatch(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Dim myTransHeader As TransHeader
        Dim myMethodResult As IMethodResult

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet Records with trans header record."
            Return False
        Else

            ' Save Transpallet and transpack records with an transheader
            ' Trans Header Object is always responsible to create trans pallet and Trans Pack records linked to this transheader	
            myMethodResult = myTransHeader.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                errmsg = "Trans Pallet Save error:" & errmsg
                Return False
            End If

        End If

        ' Process Individual pallet object Updates 
        For Each myTransPallet As TransPallet In myTransHeader.TransPallet
            myTransPallet.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletDespatch(processObjects, myTransPallet) Then
                Return False
            End If
        Next

        ' Process Individual Pack object Updates 
        For Each myTransPack As TransPack In myTransHeader.TransPack
            myTransPack.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPack_PackDespatch(processObjects, myTransPack) Then
                Return False
            End If
        Next

        ' Processing of roll up of workitem information to pallet item.
        ' This step aggregates the work item information to the pallet level or above
        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.RollupPallet Then
            If Not RollUpPallet(errmsg, processObjects) Then
                Return False
            End If
        End If

        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.PalletDispatch Then
            ' Distinct keeps each despatch queued once, even when many pallets share it.
            Dim despatchIds = (From t In myTransHeader.TransPallet Select t.DespatchId).Distinct()

            ' Queue stored despatches for cost calculation
            Dim spq As New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
            Dim mr = spq.QueueDespatchPalletLines(despatchIds)
            ' A queueing failure here is only logged. The despatch still returns True, unlike bulk
            ' palletise, where a queueing failure fails the call.
            If Not mr.IsSuccessful Then
                Dim myLog As New AppLog(mSysArgs, mDbTransaction)
                myLog.AddNew()
                myLog.AppLogType = "Transaction"
                myLog.AppLogKey = "PalletDespatch"
                myLog.AppLogMessage = $"Error queuing pallet lines for stored cost calculation: {mr.ErrorMessage}"
                myLog.ExecutionTimeSeconds = 0
                myLog.SaveRecord()
            End If
        End If

        ' Update the Transheader record incase it has been updated
        myTransHeader = Nothing

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Allocates Pallets to a order
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' --------------------------------------------------------------------
    Private Function Process_TransPallet_BulkPalletDespatch(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPallet As TransPallet, palletList As List(Of IBulkTransactionClass)) As Boolean

        Dim myPallet As New Pallet(mSysArgs, mDbTransaction)
        With myPallet
            ' Only the listed columns are loaded, and the rest of the pallet is not read. A failed
            ' open returns False rather than throwing.
            Dim palletFilter As New Pallet.FilterArguments
            palletFilter.Id("=") = MyTransPallet.PalletId
            With .OpenRecordWithProperties(palletFilter, New String() {"PalletNumber", "PalletStatusId", "FacilityId", "ConcurTimeStamp"})
                If .Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return False
                End If
            End With

            .FacilityId = MyTransPallet.FacilityId
            .PalletStatusId = MyTransPallet.PalletStatusId
            .SortOrder = MyTransPallet.SortOrder
            palletList.Add(myPallet)
            ' Cost calculation is queued here for each pallet, before the bulk update of the list
            ' has been run.
            With .QueuePalletPalletLinesForCostCalculation(MyTransPallet.PalletId)
                If .Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception("Process_TransPallet_BulkPalletDespatch : " & .ErrorMessage)
                End If
            End With

        End With

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Allocates Pallets to a order
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' --------------------------------------------------------------------
    Private Function Process_TransPallet_PalletDespatch(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPallet As TransPallet) As Boolean
        Dim myMethodResult As IMethodResult
        Dim errmsg As String
        ' Create   Despatch Pallet Object
        Dim myDespatchPallet As DespatchPallet
        myDespatchPallet = processObject.DespatchPallet
        ' Add a New Despatch Pallet Link, unless this is an undespatch

        If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.PalletDispatch OrElse processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.RollupPallet Then
            ' Despatch 
            myDespatchPallet.AddNew()
            myDespatchPallet.PalletId = MyTransPallet.PalletId
            myDespatchPallet.DespatchId = MyTransPallet.DespatchId

            myMethodResult = myDespatchPallet.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
            End If
        Else
            ' Undespatch
            ' if we are undespatching, then delete the last despatchpallet
            Dim myFilter As New DespatchPallet.FilterArguments
            myFilter.PalletId("=") = MyTransPallet.PalletId
            Dim deallocatePalletItems = myDespatchPallet.ListAsDespatchPalletsByPalletId(MyTransPallet.PalletId, Now())
            ' Selects, among the pallet's despatch links as at now, the most recent one. It must be
            ' for this transaction's despatch. That link is the one deleted below.
            Dim lastDespatchPallet = deallocatePalletItems.OrderByDescending(Function(t) t.ID).FirstOrDefault()
            If lastDespatchPallet Is Nothing OrElse lastDespatchPallet.DespatchId <> MyTransPallet.DespatchId Then
                Throw New Exception("Process_TransPallet_PalletDespatch : " & "Cannot undespatch pallet. This is not the last despatch for this pallet")
            End If

            ' If the items on the packs have changed since it was despatched - we can not undespatch.
            ' undespatching pallets over very large reorgs requires undespatch pack transactions to be used.
            ' A quicker process for normal undespatches is to compare the packs on the pallet to the packs on the pallet at despatch,
            ' if either has changed (have different pack id, itemid or quantity), then we have to do a pack undespatch.  
            Dim myDespatchPack As DespatchPack = processObject.DespatchPack
            Dim myFilterArgs As New DespatchPack.FilterArguments()
            myFilterArgs.PalletId("=") = lastDespatchPallet.PalletId
            myFilterArgs.DespatchId("=") = lastDespatchPallet.DespatchId
            Dim dtDespatchPacks = myDespatchPack.ListAsDataTable(myFilterArgs)

            ' The pallet's packs are compared against the packs recorded on the last despatch.
            ' This quick check stands in for a pack-level undespatch when nothing has moved.
            Dim newpacklist = processObject.TransHeader.TransPack.Select(Function(tp) tp.PackId)
            ' Each despatch pack row must carry a PackID column convertible to Integer.
            Dim comparepacks = From dr As DataRow In dtDespatchPacks.AsEnumerable Select CInt(dr("PackID"))
            Dim packsInCommon = newpacklist.Intersect(comparepacks).Count()

            ' Worked example: packs 101, 102 and 103 were recorded at despatch and the transaction
            ' carries 101, 102 and 104. Only two are in common against three rows, so the
            ' undespatch is refused. Extra packs in the transaction do not fail this check; each
            ' pack recorded at despatch must be present.
            If packsInCommon <> dtDespatchPacks.Rows.Count Then
                Throw New Exception("Process_TransPallet_PalletDespatch : " & "Cannot undespatch pallet. The packs on the pallet have been changed since the last despatch.")
            End If

            myDespatchPallet.EnforceDelete = True
            myMethodResult = myDespatchPallet.DeleteRecord(lastDespatchPallet.ID)
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
            End If
        End If

        myDespatchPallet = Nothing

        ' Open Despatch record 
        Dim myDespatch As Despatch = processObject.Despatch
        myMethodResult = myDespatch.OpenRecord(MyTransPallet.DespatchId)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
        End If

        ' The order type is read here, before the pallet is opened, because the undespatch status
        ' check further down depends on it.
        Dim despatchOrderTypeId = myDespatch.Order.OrderTypeId

        ' Pallet Object
        Dim myPallet As Pallet = processObject.Pallet
        myMethodResult = myPallet.OpenRecord(MyTransPallet.PalletId)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
        End If

        If MyTransPallet.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.PalletDispatch OrElse processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.RollupPallet Then
            If myPallet.PalletStatusId = PalletStatus.PalletStatusIndex.Allocated Then
                Dim myFilter As New DespatchAllocatePallet.FilterArguments
                myFilter.PalletId("=") = MyTransPallet.PalletId
                Dim deallocatePalletItems = processObject.DespatchAllocatePallet.ListAsDespatchAllocatePalletsByPalletId(MyTransPallet.PalletId, Now())


                ' The newest allocation by CreatedDateTime decides which despatch the pallet may
                ' go to. If there is no allocation row, the despatch fails.
                Dim latestDespatch = deallocatePalletItems.OrderByDescending(Function(pa) pa.CreatedDateTime).FirstOrDefault
                If latestDespatch Is Nothing Then
                    Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {MyTransPallet.Pallet.LookupField} has not been allocated to a dispatch")
                End If


                ' With EnableDespatchingFromSameOrder set, a pallet allocated to a different
                ' despatch may still go if both despatches share the same order. Otherwise the
                ' despatch IDs must match exactly.
                If Registry.AppReg(mSysArgs).EnableDespatchingFromSameOrder Then
                    If latestDespatch.DespatchId <> MyTransPallet.DespatchId Then
                        If latestDespatch.Despatch.OrderId <> MyTransPallet.Despatch.OrderId Then
                            ' The message differs only by how many allocations exist. Several
                            ' allocations means this one is not the latest, and one allocation
                            ' means another despatch holds it.
                            If deallocatePalletItems.Count > 1 Then
                                Throw New Exception($"Process_TransPallet_PalletDespatch : Cannot despatch Pallet {MyTransPallet.Pallet.LookupField}. This is not the latest despatch this pallet has been allocated to")
                            Else
                                Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {MyTransPallet.Pallet.LookupField} has been allocated to another despatch.")
                            End If
                        End If
                    End If

                Else
                    If latestDespatch.DespatchId <> MyTransPallet.DespatchId Then
                        If deallocatePalletItems.Count > 1 Then
                            Throw New Exception($"Process_TransPallet_PalletDespatch : Cannot despatch Pallet {MyTransPallet.Pallet.LookupField}. This is not the latest despatch this pallet has been allocated to")
                        Else
                            Throw New Exception($"Process_TransPallet_PalletDespatch : Pallet {MyTransPallet.Pallet.LookupField} has been allocated to another despatch.")
                        End If
                    End If

                End If
            Else
                ' A pallet that is not Allocated may be despatched only from Instore.
                If myPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                    Throw New Exception("Process_TransPallet_PalletDespatch : " & "Cannot despatch a pallet that is not instore")
                End If
            End If
        Else
            ' For undespatch the pallet must be Despatched or DespatchBaled, except when the
            ' despatch's order type id is 2 or 3, which skips the status check.
            If myPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Despatched AndAlso myPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.DespatchBaled AndAlso despatchOrderTypeId <> 2 AndAlso despatchOrderTypeId <> 3 Then
                Throw New Exception("Process_TransPallet_PalletDespatch : " & "Cannot remove a pallet that is not Despatched")
            End If
        End If

        ' Facility, status, sort order and source pallet always come from the trans pallet, for
        ' despatch and undespatch alike.
        myPallet.FacilityId = MyTransPallet.FacilityId
        myPallet.PalletStatusId = MyTransPallet.PalletStatusId
        myPallet.SortOrder = MyTransPallet.SortOrder
        myPallet.SourcePalletId = MyTransPallet.SourcePalletId

        myMethodResult = myPallet.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
        End If

        ' Cost calculation is queued only after the pallet save succeeds. A queueing failure
        ' throws, unlike the header-level queueing, which only logs.
        myMethodResult = myPallet.QueuePalletPalletLinesForCostCalculation(myPallet.ID)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
        End If

        myPallet = Nothing

        ' Transpallet Object 
        myMethodResult = MyTransPallet.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPallet_PalletDespatch : " & errmsg)
        End If


        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' delete Pallets
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' <remarks>
    ''' 1) delete Pallet records are linked to the transheader record via the 
    ''' 2) Update the transheader Record with newly created object ID when the 
    '''from the object after calling add
    ''' </remarks>
    ''' --------------------------------------------------------------------
    Private Function Process_PalletDelete(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        If myTransHeader.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet Records with trans header record."
            Return False
        Else

            ' Save Transpallet and transpack records with a transheader object
            ' Trans Header Object is always responsible to create trans pallet and Trans Pack records linked to this transheader	
            Dim myMethodResult As IMethodResult

            myMethodResult = myTransHeader.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = "Trans Pallet Save error:" & myMethodResult.ErrorMessage
                Return False
            End If

        End If

        ' Process 
        For Each myTransPallet As TransPallet In myTransHeader.TransPallet
            myTransPallet.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletDelete(processObjects, myTransPallet) Then
                Return False
            End If
        Next

        ' Update the Transheader record incase it has been updated
        myTransHeader = Nothing

        Return True

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Delete Pallets
    ''' </summary>
    ''' <returns>boolean Indicator</returns>
    ''' --------------------------------------------------------------------
    Private Function Process_TransPallet_PalletDelete(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPallet As TransPallet) As Boolean

        ' Process Pallet Record 
        Dim myMethodResult As IMethodResult
        '  Add a New Pallet Status Link
        processObject.Pallet.AddNew()

        ' Opent the Pallet Record Id 
        Dim myPallet As Pallet = processObject.Pallet
        myMethodResult = myPallet.OpenRecord(MyTransPallet.PalletId)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDelete : " & myMethodResult.ErrorMessage)
        End If

        ' Which status allows deletion depends on PalletsCreatedInPackedStatus. Pallets must be
        ' Packed when that is set and Instore otherwise.
        If Application.SessionCache.PalletsCreatedInPackedStatus Then
            If myPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Packed Then
                Throw New Exception("Process_TransPallet_PalletDelete : " & "Cannot delete pallet that is not in packed status.")
            End If
        Else
            If myPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                Throw New Exception("Process_TransPallet_PalletDelete : " & "Cannot delete pallet that is not instore.")
            End If
        End If


        myPallet.PalletStatusId = MyTransPallet.PalletStatusId
        myPallet.InwardsReceiptId = MyTransPallet.InwardsReceiptId

        ' Deletion sets DeletedDate and saves the pallet; the pallet row is not removed.
        myPallet.DeletedDate = Now()


        myMethodResult = myPallet.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDelete : " & myMethodResult.ErrorMessage)
        End If

        ' Delete Inwards Pallet
        Dim myInwardsReceiptPallet As InwardsReceiptPallet = processObject.InwardsReceiptPallet

        ' Every inwards receipt link for the pallet is given the same DeletedDate. Each link is
        ' reopened by its receipt ID and pallet ID before saving.
        Dim receiptPalletFilter As New InwardsReceiptPallet.FilterArguments
        receiptPalletFilter.PalletId("=") = MyTransPallet.PalletId
        Dim myinwardsReceiptPallets As DataTable = myInwardsReceiptPallet.FetchList(receiptPalletFilter)

        ' When the pallet has no inwards receipt rows, this loop does nothing and the delete still
        ' succeeds.
        For Each myInwardsReceiptPalletRow As DataRow In myinwardsReceiptPallets.Rows
            Dim linkFilter As New InwardsReceiptPallet.FilterArguments
            linkFilter.InwardsReceiptId("=") = CType(myInwardsReceiptPalletRow.Item("InwardsReceiptId"), Integer)
            linkFilter.PalletId("=") = CType(myInwardsReceiptPalletRow.Item("PalletId"), Integer)
            myMethodResult = myInwardsReceiptPallet.OpenRecordByFilterArguments(linkFilter)

            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPallet_PalletDelete : " & myMethodResult.ErrorMessage)
            End If
            myInwardsReceiptPallet.DeletedDate = Now()
            myMethodResult = myInwardsReceiptPallet.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPallet_PalletDelete : " & myMethodResult.ErrorMessage)
            End If
        Next
        myInwardsReceiptPallet = Nothing

        myPallet = Nothing

        ' Transpallet Object 
        '  Add a New Pallet Link
        myMethodResult = MyTransPallet.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDelete : " & myMethodResult.ErrorMessage)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Bulk palletise method - shortcircuits some checks that we do not need when doing bulk operations
    ''' </summary>
    ''' <param name="processObjects"></param>
    ''' <param name="errMsg"></param>
    ''' <returns></returns>
    Private Function Process_BulkPalletisePack(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

        Dim start = DateTime.UtcNow
        Dim myTransHeader As TransHeader

        myTransHeader = processObjects.TransHeader
        ' An empty pack list fails with errMsg before the header is saved.
        If myTransHeader.TransPack.Count = 0 Then
            errMsg = "No Trans Pack Records with trans header record."
            Return False
        Else

            ' Save Transpallet and transpack records with an transheader
            ' Trans Header Object is always responsible to create trans pack records linked to this transheader	
            Dim myMethodResult As IMethodResult

            myMethodResult = myTransHeader.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = "Trans Pallet Save error:" & myMethodResult.ErrorMessage
                Return False
            End If
        End If

        ' First bit is pallets.  Each of these pallets will have a set of packs, but we need to make sure the pallet is inserted first
        ' Group the packs by pallet, then move each pallet first, then its packs
        ' These need to be in chunks so we don't do an inclause, they are small here since they are only the pallets on the run, but tehre could be a lot a pallets going through
        Dim bulkTransactionManager = New BulkTransactionManager(mSysArgs, mDbTransaction)

        ' Packs are grouped by their target pallet, and each group's pack updates are sent as a
        ' separate bulk update.
        Dim palletRunGroup = processObjects.TransHeader.TransPack.GroupBy(Function(p) p.PalletId)
        For Each palletGrouping As IGrouping(Of Integer, TransPack) In palletRunGroup
            ' Create the pallet objects
            Dim packList As New List(Of IBulkTransactionClass)
            Dim updateParameters As New Dictionary(Of String, Object)

            For Each mytransPack As TransPack In palletGrouping
                mytransPack.TransHeaderId = processObjects.TransHeader.ID
                If Not Process_TransPack_BulkPalletisePack(processObjects, mytransPack, packList, updateParameters) Then
                    Return False
                End If
            Next

            Dim result = bulkTransactionManager.Process(packList, BulkTransactionManager.BulkTransactionType.Update, False)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = result.ErrorMessage
                Return False
            End If
        Next

        ' The trans pack records are inserted in one bulk call, only after every pallet group's
        ' pack updates have succeeded.
        Dim mResult = bulkTransactionManager.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, False)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = mResult.ErrorMessage
            Return False
        End If

        bulkTransactionManager = Nothing

        ' Pallet pack caching is stopped before the rollup and cost queueing that follow.
        Globals.PalletPacksCache.StopCaching()

        ' Rollup is skipped when the shared pallet object's type has SkipRollup set.
        If Not processObjects.Pallet.PalletType.SkipRollup Then
            If Not RollUpPallet(errMsg, processObjects) Then
                Return False
            End If
        End If

        Dim rr As New StoredCostsProcessQueue(mSysArgs, mDbTransaction)
        ' Distinct packrun IDs are queued, so each packrun is queued once. A failure here fails
        ' the whole call.
        Dim rs As IMethodResult = rr.QueuePackrunPalletLines((From t In myTransHeader.TransPack Select t.PackrunId).Distinct())

        If rs.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = rs.ErrorMessage
            Return False
        End If

        ' Update the Transheader record incase it has been updated
        myTransHeader = Nothing

        Return True

    End Function

    Private Function Process_TransPack_BulkPalletisePack(ByVal processObjects As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack, ByVal packList As List(Of IBulkTransactionClass), ByVal updateParameters As Dictionary(Of String, Object)) As Boolean
        Dim myMethodResult As IMethodResult

        ' Process Pack Object  
        '   Now despatch  the despatch Pack Link
        Dim myPack As New Pack(mSysArgs, mDbTransaction)
        ' A positive PalletId is required even for unpalletise, and it is checked before the pack
        ' is opened.
        If MyTransPack.PalletId <= 0 Then
            Throw New ArgumentException("Process_TransPack_BulkPalletisePack : " & "TransPack requires PalletID")
        End If
        With myPack
            ' Uniqueness validation is skipped for these bulk pack updates.
            .SkipUniquenessValidation = True
            ' Only PackNumber, PalletID and ConcurTimeStamp are loaded. The bulk update works from
            ' this partial record.
            Dim packFilter As New Pack.FilterArguments
            packFilter.Id("=") = MyTransPack.PackId
            myMethodResult = .OpenRecordWithProperties(packFilter, New String() {"PackNumber", "PalletID", "ConcurTimeStamp"})
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ArgumentException("Process_TransPack_BulkPalletisePack : " & "Open Pack" & myMethodResult.ErrorMessage)
            ElseIf MyTransPack.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.PalletUnPalletise Then
                .PalletId = -1
            Else
                .PalletId = MyTransPack.PalletId
            End If

            packList.Add(myPack)
        End With

        Return True

    End Function

#End Region

End Class
