' Runs the record-level steps of several pallet transactions: allocating to and removing from a
' despatch, allocating to and removing from a packrun, changing pallet indicators, adjusting
' pallet weights, attaching or deleting treatments, and issuing pallets. Each outer Process_
' method checks that the transaction header carries pallet lines, saves the header so it has an
' ID, stamps that ID onto every TransPallet and passes each one to a per-pallet worker. The
' workers share the business objects held in TransactionManagerProcessObjects (Pallet, Pack,
' DespatchAllocatePallet, DespatchAllocatePack), reopening them for each record, so calls must run
' one after another. Header-level problems come back through errMsg and a False return, while the
' workers throw on any failed open, check or save. For the despatch and packrun steps, the
' header's TransTypeId picks the direction: DESPALL or ALLTIP allocates, and any other type undoes
' the allocation.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class TransactionManager

#Region " Variables "
#End Region

#Region "Process pallet despatch allocate"

    ''' <summary>
    ''' Handles one pallet of a despatch allocate or unallocate. It first writes or deletes the
    ''' DespatchAllocatePallet link, then checks the pallet's current status, copies the target
    ''' status from the TransPallet and saves both. The status check comes after the link change, so
    ''' a bad status surfaces as an exception only once the link has already been written or
    ''' deleted.
    ''' </summary>
    Private Function Process_TransPallet_PalletDespatchAllocate(processObject As TransactionManagerProcessObjects, _
                                                                MyTransPallet As TransPallet _
                                                                ) As Boolean
        Dim mDespatchAllocatePallet = processObject.DespatchAllocatePallet
        Dim mResult As IMethodResult

        ' The direction comes from the header's transaction type. A DESPALL type allocates, and
        ' every other type is treated as an unallocation.
        If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DESPALL Then

            'Create a despatch allocate pallet record
            Dim despAllocateFilter As New DespatchAllocatePallet.FilterArguments
            despAllocateFilter.PalletId = MyTransPallet.PalletId
            despAllocateFilter.DespatchId = MyTransPallet.DespatchId

            ' Finding an existing link for the same pallet and despatch means that link is reused,
            ' so repeating an allocation does not add a second row. Any result other than
            ' Successful, not just "not found", leads to a new record.
            If mDespatchAllocatePallet.OpenRecordByFilterArguments(despAllocateFilter).Result <> IMethodResult.MethodResultStatus.Successful Then
                ' add in a new record.
                mDespatchAllocatePallet.AddNew()
            End If
            ' Set in both cases, so a new row gets its keys and a reused row is written back with
            ' the same values.
            mDespatchAllocatePallet.PalletId = MyTransPallet.PalletId
            mDespatchAllocatePallet.DespatchId = MyTransPallet.DespatchId
            mResult = mDespatchAllocatePallet.SaveRecord
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If
        Else

            'Get the most recent despatch record from the pallet.
            Dim desps = mDespatchAllocatePallet _
            .ListAsDespatchAllocatePalletsByPalletId(MyTransPallet.PalletId, Now)

            ' Only the newest allocation may be undone. For example, if the pallet went to
            ' despatch 5 and later to despatch 8, the latest is 8, and a request to unallocate
            ' from 5 throws below.
            Dim latestDesp As DespatchAllocatePallet = desps _
                .OrderByDescending(Function(pa) pa.CreatedDateTime) _
                .FirstOrDefault
            If latestDesp Is Nothing Then
                Throw New Exception(String.Format(
                                    "Process_TransPallet_PalletDespatchAllocate : Pallet {0} has not been allocated to a dispatch",
                                    MyTransPallet.Pallet.LookupField))
            End If
            'Check if this is the latest dispatch the pallet has been allocated to.
            If latestDesp.DespatchId <> MyTransPallet.DespatchId Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                    "Cannot unallocate pallet. This is not the latest despatch this pallet has been allocated to")
            End If

            'Get the despatch allocate pack records for the pallet.
            Dim daPackFilter As New DespatchAllocatePack.FilterArguments
            daPackFilter.PalletId = latestDesp.PalletId
            daPackFilter.DespatchId = latestDesp.DespatchId
            ' These pack allocation rows are the ones recorded for this pallet on the latest
            ' despatch. They are compared with the packs the transaction carries.
            Dim pallPacks As DataTable = processObject.DespatchAllocatePack.ListAsDataTable(daPackFilter)

            'Check all packs on the pallet havent been moved off yet.
            If processObject.TransHeader.TransPack.Select(Function(tp) tp.PackId).Intersect(pallPacks.AsEnumerable.Select(Function(dr) dr.NzInt("PackID"))).Count <> pallPacks.Rows.Count Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                    "Cannot unallocate pallet. The packs on the pallet have been changed since the last despatch allocation.")
            End If

            'Remove the pallet from the despatch.
            mDespatchAllocatePallet.EnforceDelete = True
            ' The delete targets the link found above by its own ID, with EnforceDelete already
            ' set on the shared object.
            mResult = mDespatchAllocatePallet.DeleteRecord(latestDesp.ID)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If
        End If
        mDespatchAllocatePallet = Nothing

        'Update the pallet status and save record.
        Dim mPallet As Pallet = processObject.Pallet
        ' The pallet is read fresh from the shared Pallet object so its current status can be
        ' checked before it changes.
        mResult = mPallet.OpenRecord(MyTransPallet.PalletId)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                mResult.ErrorMessage)
        End If

        'Check pallet is instore to allocate.
        If MyTransPallet.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DESPALL Then
            If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                "Cannot allocate a pallet that is not Instore")
            End If
        Else
            'Check pallet is allocated to despatch before removing allocation.
            If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Allocated Then
                Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                "Cannot remove a pallet that is not Allocated")
            End If
        End If

        ' The new status is not worked out here. It is copied from the TransPallet, together with
        ' SortOrder and SourcePalletId.
        mPallet.PalletStatusId = MyTransPallet.PalletStatusId
        mPallet.SortOrder = MyTransPallet.SortOrder
        mPallet.SourcePalletId = MyTransPallet.SourcePalletId
        mResult = mPallet.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                mResult.ErrorMessage)
        End If
        mPallet = Nothing
        ' save the transPallet record itself (for the audit trail snapshot)
        mResult = MyTransPallet.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletDespatchAllocate : " &
                                mResult.ErrorMessage)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Pack-level counterpart of the despatch step. It writes or deletes the DespatchAllocatePack
    ''' row that matches this pallet, despatch and pack, then moves the pack's status after checking
    ''' its current one.
    ''' </summary>
    Private Function Process_TransPack_PackDespatchAllocate(processObject As TransactionManagerProcessObjects, _
                                                        myTransPack As TransPack _
                                                        ) As Boolean

        ' All three keys go into the filter, so a pack is matched only within this pallet and
        ' despatch.
        Dim despAllocatePackFilter As New DespatchAllocatePack.FilterArguments
        despAllocatePackFilter.PalletId = myTransPack.PalletId
        despAllocatePackFilter.DespatchId = myTransPack.DespatchId
        despAllocatePackFilter.PackId = myTransPack.PackId

        Dim mDespatchAllocatePack As DespatchAllocatePack = processObject.DespatchAllocatePack

        If processObject.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DESPALL Then

            ' Same upsert pattern as the pallet link: reuse a matching row, otherwise add a new
            ' one.
            If mDespatchAllocatePack.OpenRecordByFilterArguments(despAllocatePackFilter).Result <> IMethodResult.MethodResultStatus.Successful Then
                ' add in a new record.
                mDespatchAllocatePack.AddNew()
            End If

            mDespatchAllocatePack.PalletId = myTransPack.PalletId
            mDespatchAllocatePack.PackId = myTransPack.PackId
            mDespatchAllocatePack.DespatchedOrderLineId = myTransPack.DespatchOrderLineId
            mDespatchAllocatePack.DespatchId = myTransPack.DespatchId
            ' The product comes through the TransPack's Pack navigation, not from a field on the
            ' TransPack.
            mDespatchAllocatePack.ProductId = myTransPack.Pack.ProductId
            Dim mResult As IMethodResult = mDespatchAllocatePack.SaveRecord
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPack_PackDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If
        Else
            'Open record and delete record.
            Dim mResult As IMethodResult = mDespatchAllocatePack.OpenRecordByFilterArguments(despAllocatePackFilter)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPack_PackDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If
            mDespatchAllocatePack.EnforceDelete = True
            ' The delete goes by the same filter rather than by ID, so it covers every row
            ' matching pallet, despatch and pack.
            mResult = mDespatchAllocatePack.DeleteRecordsByFilterArguments(despAllocatePackFilter, True, False)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPack_PackDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If
        End If
        mDespatchAllocatePack = Nothing

        'Update the pack status and save record.
        processObject.Pack.AddNew()
        With processObject.Pack
            ' This flag is set on the shared Pack object and is not reset here, so later users of
            ' processObject.Pack in the same process also see it set.
            .SkipUniquenessValidation = True
            Dim mResult As IMethodResult = .OpenRecord(myTransPack.PackId)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPack_PackDespatchAllocate : " &
                                    mResult.ErrorMessage)
            End If

            ' Allocation requires the pack to be Instore, and unallocation requires
            ' AllocatedToDespatch. Either mismatch throws with the pack's LookupField.
            If myTransPack.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DESPALL Then
                If .PackStatusId <> PackStatus.PackStatusIndex.Instore Then
                    Throw New Exception(String.Format("Pack {0} is not instore and cannot be allocated",
                                                       .LookupField))
                End If
            Else
                If .PackStatusId <> PackStatus.PackStatusIndex.AllocatedToDespatch Then
                    Throw New Exception(String.Format("Pack {0} is not currently allocated to a despatch and cannot be unallocated.",
                                                       .LookupField))
                End If
            End If
            ' As with the pallet, the target status is taken from the TransPack.
            .PackStatusId = myTransPack.PackStatusId

            mResult = .SaveRecord
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPack_PackDespatchAllocate : " & mResult.ErrorMessage)
            End If
        End With

        ' save the transPack record itself (for the audit trail snapshot)
        Dim myResult As IMethodResult = myTransPack.SaveRecord
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPack_PackDespatchAllocate : " & myResult.ErrorMessage)
        End If

        Return True
    End Function
#End Region

#Region "Process pallet packrun allocate"

    ''' <summary>
    ''' Entry point for packrun allocate and unallocate. An empty pallet list is reported through
    ''' errmsg rather than thrown.
    ''' </summary>
    Private Function Process_PalletPackrunAllocate(processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim mTransHead As TransHeader = processObjects.TransHeader
        If mTransHead.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet Records with trans header record."
            Return False
        End If
        ' The header is saved before the loop so that its ID exists to stamp onto each
        ' TransPallet.
        Dim mResult As IMethodResult = mTransHead.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = mResult.ErrorMessage
            errmsg = "Trans Pallet Save error:" & errmsg
            Return False
        End If

        ' The worker returns True or throws, so any failure inside the loop reaches the caller as
        ' an exception, not as errmsg.
        For Each mTransPal As TransPallet In mTransHead.TransPallet
            mTransPal.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletPackrunAllocate(processObjects, mTransPal) Then
                Return False
            End If
        Next

        mTransHead = Nothing
        Return True

    End Function
    ''' <summary>
    ''' Handles one pallet for packrun allocation (ALLTIP) or its reversal. It sets the pallet
    ''' status and packrun, then sets each pack's status directly and saves the pallet after the
    ''' packs.
    ''' </summary>
    Private Function Process_TransPallet_PalletPackrunAllocate(processObject As TransactionManagerProcessObjects, _
                                                        myTransPallet As TransPallet _
                                                        ) As Boolean
        Dim mResult As IMethodResult

        'Update the pallet status and save record.
        Dim mPallet As Pallet = processObject.Pallet
        mResult = mPallet.OpenRecord(myTransPallet.PalletId)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " & mResult.ErrorMessage)
        End If

        ' ALLTIP needs an Instore pallet. Any other type needs one already AllocatedPackrun.
        If myTransPallet.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.ALLTIP Then
            If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " &
                                    "Cannot allocate a pallet that is not Instore")
            End If
        Else
            If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.AllocatedPackrun Then
                Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " &
                                    "Cannot remove a pallet that is not Allocated to Packrun")
            End If
        End If
        mPallet.PalletStatusId = myTransPallet.PalletStatusId
        ' The packrun link comes from the TransPallet's TippedPackrunId and is written even on
        ' removal, when it takes whatever value the TransPallet holds.
        mPallet.AllocatedPackrunId = myTransPallet.TippedPackrunId

        'Update the pallet packs statuses.
        For Each mTransPack As TransPack In processObject.TransHeader.TransPack
            mTransPack.TransHeaderId = processObject.TransHeader.ID

            processObject.Pack.AddNew()
            With processObject.Pack
                .OpenRecord(mTransPack.PackId)

                ' Unlike the despatch step, pack status here is fixed by the transaction type
                ' (AllocatedToPackrun or Instore) rather than copied from the TransPack.
                If mTransPack.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.ALLTIP Then
                    .PackStatusId = PackStatus.PackStatusIndex.AllocatedToPackrun
                Else
                    .PackStatusId = PackStatus.PackStatusIndex.Instore
                End If

                .SaveRecord()
            End With

            ' save the transPack record (for the audit trail snapshot)
            mResult = mTransPack.SaveRecord
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " &
                                    mResult.ErrorMessage)
            End If

        Next

        ' The pallet record, with the status and packrun set above, is saved only after every pack
        ' has been processed.
        mResult = mPallet.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " &
                                mResult.ErrorMessage)
        End If
        mPallet = Nothing

        ' save the transPallet record (for the audit trail snapshot)
        mResult = myTransPallet.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletPackrunAllocate : " &
                                mResult.ErrorMessage)
        End If

        Return True
    End Function

#End Region

#Region "Process pallet indicator update"

    ''' <summary>
    ''' Entry point for adding, changing or removing a pallet indicator. After all pallets are
    ''' processed, the reporting indicators are recalculated once in the same database transaction.
    ''' </summary>
    Private Function Process_PalletIndicatorUpdate(processObjects As TransactionManagerProcessObjects, removeIndicator As Boolean, ByRef errMsg As String) As Boolean
        Dim mTransHead As TransHeader = processObjects.TransHeader
        If mTransHead.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet records with trans header record."
            Return False
        End If
        Dim mResult As IMethodResult = mTransHead.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = String.Format("Error saving Trans Header: {0}", mResult.ErrorMessage)
            Return False
        End If

        For Each mTransPal As TransPallet In mTransHead.TransPallet
            mTransPal.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletIndicatorUpdate(processObjects, removeIndicator, mTransPal) Then
                Return False
            End If
        Next

        mTransHead = Nothing

        ' The recalculation runs only when every pallet succeeded. A failure here is returned
        ' through errMsg.
        mResult = New PalletToPalletIndicator(mSysArgs, mDbTransaction).CalculatePalletIndicatorsForReporting
        If Not mResult.IsSuccessful Then
            errMsg = mResult.ErrorMessage
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finds the pallet's existing PalletToPalletIndicator link for the indicator named on the
    ''' TransPallet. It then deletes the link, rewrites it, or adds a new one, depending on whether
    ''' the link opens and on removeIndicator.
    ''' </summary>
    Private Function Process_TransPallet_PalletIndicatorUpdate(processObjects As TransactionManagerProcessObjects, removeIndicator As Boolean, transPal As TransPallet) As Boolean

        Dim mResult As IMethodResult

        'Update the pallet.
        mResult = processObjects.Pallet.OpenRecord(transPal.PalletId)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPack_PalletIndicatorUpdate : " &
                                mResult.ErrorMessage)
        End If

        'get palletToPalletIndicator if it exists
        Dim mToPalInd As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
        ' The links are filtered to the indicator on the TransPallet. For example, if the pallet
        ' is linked to indicators 3 and 7 and the TransPallet names 7, the link row for 7 is
        ' picked.
        Dim palletInd = processObjects.Pallet.PalletToPalletIndicators _
            .Where(Function(pi) pi.PalletIndicatorId = transPal.PalletIndicatorId)
        Dim pallInd As Integer = 0
        ' With no matching link, the ID passed to OpenRecord stays 0. The branch below is chosen
        ' only by whether that open succeeds.
        If palletInd.Count > 0 Then pallInd = CInt(palletInd.ElementAtOrDefault(0).ID)

        mResult = mToPalInd.OpenRecord(pallInd)
        If mResult.Result = IMethodResult.MethodResultStatus.Successful Then
            ' A link that opens and is being removed is deleted by its own ID, with EnforceDelete
            ' set.
            If removeIndicator Then
                mToPalInd.EnforceDelete = True
                mResult = mToPalInd.DeleteRecord(mToPalInd.ID, True, True)
                If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error removing indicator for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
                End If
            Else
                ' The link was found by this same indicator ID, so this save writes the row back
                ' with an unchanged indicator.
                mToPalInd.PalletIndicatorId = transPal.PalletIndicatorId
                mResult = mToPalInd.SaveRecord()
                If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error changing indicator for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
                End If
            End If
        Else
            ' When no link opens: adding creates one for this pallet and indicator, while removing
            ' does nothing to the data but still saves the snapshot below.
            If Not removeIndicator Then
                mToPalInd.AddNew()
                mToPalInd.PalletId = transPal.PalletId
                mToPalInd.PalletIndicatorId = transPal.PalletIndicatorId
                mResult = mToPalInd.SaveRecord()
                If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error adding indicator for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
                End If
            End If
        End If

        'Save the transPallet record regardless (for the Audit Trail Snapshot)
        mResult = transPal.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Error adding indicator for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
        End If

        Return True
    End Function

#End Region

#Region "Process pallet weight update"

    ''' <summary>
    ''' Entry point for weight adjustments. updateWeightAsNetWeight is passed unchanged to each
    ''' pallet and decides both the status rules and how pack weights are worked out.
    ''' </summary>
    Private Function Process_PalletWeightAdjustment(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String, updateWeightAsNetWeight As Boolean) As Boolean

        Dim mTransHead As TransHeader = processObjects.TransHeader
        If mTransHead.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet records with trans header record."
            Return False
        End If
        Dim mResult As IMethodResult = mTransHead.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = String.Format("Error saving Trans Header: {0}", mResult.ErrorMessage)
            Return False
        End If

        For Each mTransPal As TransPallet In mTransHead.TransPallet
            mTransPal.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletWeightAdjustment(processObjects, mTransPal, updateWeightAsNetWeight) Then
                Return False
            End If
        Next

        mTransHead = Nothing
        Return True

    End Function
    ''' <summary>
    ''' Spreads the weight on the TransPallet across the pallet's packs, giving every pack the same
    ''' weight.
    ''' </summary>
    Private Function Process_TransPallet_PalletWeightAdjustment(processObjects As TransactionManagerProcessObjects, _
                                                    transPal As TransPallet, updateWeightAsNetWeight As Boolean _
                                                    ) As Boolean
        Dim mResult As IMethodResult
        ' The registry wrapper is built within the current database transaction.
        Dim mSysPars As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs, mDbTransaction)
        Dim mApportionByGrossWeight As Boolean = mSysPars.ApportionByGrossWeight

        'Update the pallet weight and save record.
        '   get gross weight
        Dim mPallet As Pallet = processObjects.Pallet
        mResult = mPallet.OpenRecord(transPal.PalletId)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then   ' any error
            Throw New Exception("Error updating pallet weight: " & mResult.ErrorMessage)
        End If

        ' Status checks apply only to gross weights. The pallet must be Packed when the session
        ' cache says pallets are created packed, otherwise it must be Instore. Net-weight updates
        ' skip this check.
        If Not updateWeightAsNetWeight Then
            If Application.SessionCache.PalletsCreatedInPackedStatus Then
                If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Packed Then
                    Throw New ApplicationException(String.Format("Error updating weight for pallet {0}: pallet must be in packed status to update weight.", transPal.LookupField))
                End If
            Else
                If mPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                    Throw New ApplicationException(String.Format("Error updating weight for pallet {0}: pallet must be instore to update weight.", transPal.LookupField))
                End If
            End If
        End If

        ' Gross updates also need an inwards product whose produce requires inwards weights.
        If Not updateWeightAsNetWeight Then
            If Not mPallet.Product.InwardsProduct Then
                Throw New ApplicationException(String.Format("Error updating weight for pallet {0}: only pallets of inwards product can have their weight updated.", transPal.LookupField))
            End If
            If Not mPallet.Product.Produce.RequiresInwardsWeights Then
                Throw New ApplicationException(String.Format("Error updating weight for pallet {0}: only pallets with a produce that requires inwards weight can be updated.", transPal.LookupField))
            End If
        End If

        Dim mGrossWeight = transPal.Weight

        'Find weight per pack on gross weight supplied.
        Dim mPackWeight As Decimal = 0
        If mPallet.Packs.Count > 0 Then
            ' Gross mode takes off the pallet tare and one handling-unit tare per pack, then
            ' divides by the pack count. For example, 1000 gross, 25 pallet tare, 0.5 unit tare
            ' and 50 packs give (1000 − 25 − 25) / 50 = 19.
            mPackWeight = (mGrossWeight - mPallet.PalletType.TareWeight - (mPallet.Product.HandlingUnit.TareWeight * mPallet.Packs.Count)) / mPallet.Packs.Count
        End If

        ' Net mode replaces that result with a plain split, so the same 1000 over 50 packs gives
        ' 20.
        If updateWeightAsNetWeight Then
            If mPallet.Packs.Count > 0 Then
                mPackWeight = mGrossWeight / mPallet.Packs.Count
            Else
                ' With no packs left on the pallet, net mode spreads the weight over the pallet's
                ' write-off packs instead. For example, 30 over 3 write-off rows sets 10 on each
                ' written-off pack.
                Dim woPack As New WriteOffPack
                Dim woTable As DataTable = woPack.ListAsDataTableByPalletId(transPal.PalletId, Now)
                For Each mRow As DataRow In woTable.Rows
                    mResult = woPack.OpenRecord(mRow("WriteOffPackId"))
                    If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New ApplicationException(mResult.ErrorMessage)
                    End If
                    mPackWeight = mGrossWeight / woTable.Rows.Count
                    woPack.Pack.Weight = mPackWeight
                    mResult = woPack.Pack.SaveRecord()
                    If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New ApplicationException(mResult.ErrorMessage)
                    End If
                Next
                woPack = Nothing
            End If
        End If
        ' Zero also fails this check. A pallet with no packs in gross mode, or with neither packs
        ' nor write-off rows in net mode, keeps mPackWeight at 0 and throws. Tares larger than the
        ' gross weight also throw.
        If mPackWeight <= 0 Then
            Throw New ApplicationException(String.Format("Error updating pallet {0}: pack weights will be less than zero.", transPal.LookupField))
        End If

        'Update the packs on the pallet.
        For Each mPack As Pack In mPallet.Packs
            mResult = mPack.OpenRecord(mPack.ID)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mResult.ErrorMessage)
            End If
            mPack.Weight = mPackWeight
            mResult = mPack.SaveRecord()
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mResult.ErrorMessage)
            End If
        Next

        ' save the transPallet record itself (for the audit trail snapshot)
        mResult = transPal.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Error updating weight for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
        End If

        mPallet = Nothing
        Return True

    End Function

#End Region

#Region "Process pallet treatment update"

    ''' <summary>
    ''' Entry point for treatment changes. removeTreatment and deleteTreatment are passed unchanged
    ''' to each pallet.
    ''' </summary>
    Private Function Process_PalletTreatment(processObjects As TransactionManagerProcessObjects, removeTreatment As Boolean, deleteTreatment As Boolean, ByRef errMsg As String) As Boolean
        Dim mTransHead As TransHeader = processObjects.TransHeader
        If mTransHead.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet records with trans header record."
            Return False
        End If
        Dim mResult As IMethodResult = mTransHead.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = String.Format("Error saving Trans Header: {0}", mResult.ErrorMessage)
            Return False
        End If
        For Each mTransPal As TransPallet In mTransHead.TransPallet
            mTransPal.TransHeaderId = processObjects.TransHeader.ID
            If Not Process_TransPallet_PalletTreatment(processObjects, removeTreatment, deleteTreatment, mTransPal) Then
                Return False
            End If
        Next
        mTransHead = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Works on the PalletTreatment named on the TransPallet, and the two flags act independently.
    ''' Without removeTreatment the treatment is re-pointed to this pallet, and with deleteTreatment
    ''' it is deleted. Both steps run when removeTreatment is False and deleteTreatment is True,
    ''' while True and False leaves the treatment untouched but still saves the snapshot.
    ''' </summary>
    Private Function Process_TransPallet_PalletTreatment(processObjects As TransactionManagerProcessObjects, removeTreatment As Boolean, deleteTreatment As Boolean, transPal As TransPallet) As Boolean

        Dim mResult As IMethodResult

        'Update the pallet, adding or deleting  the treatment.
        Dim mPallet As Pallet = processObjects.Pallet
        mResult = mPallet.OpenRecord(transPal.PalletId)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPack_PalletTreatment : " &
                                mResult.ErrorMessage)
        End If
        ' Attaching requires the treatment record to already exist. If it fails to open, the code
        ' throws instead of creating one.
        If Not removeTreatment Then
            Dim mPalTreat As New PalletTreatment(mSysArgs, mDbTransaction)
            mResult = mPalTreat.OpenRecord(transPal.PalletTreatmentId)
            If mResult.Result = IMethodResult.MethodResultStatus.Successful Then
                ' The pallet ID comes from the freshly opened pallet record, converted with CInt.
                mPalTreat.PalletId = CInt(mPallet.ID)
                mResult = mPalTreat.SaveRecord()
                If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Error adding treatment for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
                End If
            Else
                Throw New Exception(String.Format("Error adding treatment for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
            End If
        End If
        ' The delete opens the treatment first, so a treatment that is not there throws before any
        ' delete is tried.
        If deleteTreatment Then
            Dim treatment As New PalletTreatment(mSysArgs, mDbTransaction)
            mResult = treatment.OpenRecord(transPal.PalletTreatmentId)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error opening treatment for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
            End If
            treatment.EnforceDelete = True
            mResult = treatment.DeleteRecord(transPal.PalletTreatmentId)
            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(String.Format("Error deleteing treatment for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
            End If
        End If
        mPallet = Nothing
        ' save the transPallet record itself (for the audit trail snapshot)
        mResult = transPal.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Error adding treatment for pallet {0}: {1}", transPal.LookupField, mResult.ErrorMessage))
        End If
        Return True

    End Function

#End Region

    ''' <summary>
    ''' Entry point for issuing pallets, with the same header checks and per-pallet loop as the
    ''' other entry points. It is Public, while the others here are Private, and it converts the
    ''' header ID with CInt before stamping it.
    ''' </summary>
    Public Function Process_IssuePallet(processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Dim mTransHead As TransHeader = processObjects.TransHeader
        If mTransHead.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet records with trans header record."
            Return False
        End If
        Dim mResult As IMethodResult = mTransHead.SaveRecord
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = String.Format("TransHeader Save err: {0}", mResult.ErrorMessage)
            Return False
        End If

        ' The loop stops at the first pallet whose worker returns False. Pallets already processed
        ' are not revisited.
        For Each mTransPal As TransPallet In mTransHead.TransPallet
            mTransPal.TransHeaderId = CInt(processObjects.TransHeader.ID)
            If Not Process_TransPallet_IssuePallet(processObjects, mTransPal) Then
                Return False
            End If
        Next

        mTransHead = Nothing
        Return True

    End Function

End Class
