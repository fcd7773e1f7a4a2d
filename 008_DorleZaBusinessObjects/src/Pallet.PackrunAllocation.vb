' Moves a pallet and its packs between stock states by building one transaction header through
' TransactionManager. It covers allocation to or from a packrun, allocation to or from a despatch,
' a packrun-type product check and a bulk part-pallet despatch. Both allocation functions follow
' one pattern: join the caller's DbTransaction or open their own connection and transaction,
' validate the target records, fill one TransPallet and one TransPack per pack, then pass the
' header to mgr.Process. Only a call that owns the transaction commits or rolls back and commits
' or drops the object-event cache, so a caller that passes trans must finish it itself.
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Models.Extensions
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "'Local the purposes of exception handling"
    ''' <summary>
    ''' Returns True once the pallet's transaction is processed. On any exception it returns False
    ''' with the exception text in errMsg, so callers must test the result rather than catch.
    ''' Allocation sets the pallet to ReadyToTip with TippedPackrunId = packrunId, and deallocation
    ''' sets it to Instore with TippedPackrunId = -1.
    ''' </summary>
    Private Function AllocatePalletToPackrun(ByRef errMsg As String, palletId As Integer, packrunId As Integer, transactionTypeId As TransTypeIndex, trans As Global.System.Data.Common.DbTransaction) As Boolean
        Dim bSharedTransaction As Boolean
        Dim cn As Global.System.Data.Common.DbConnection = Nothing

        Try
            ' A supplied transaction means the caller owns commit, rollback and the cache, and
            ' this function only adds its work to that transaction.
            If trans IsNot Nothing Then
                bSharedTransaction = True
            Else
                'This is the ORIGINATING function
                mSysArgs.ObjectEvents.CacheStart()
                ' The cache is started before the connection opens, so any later failure on an
                ' owned transaction ends with CacheDrop in the catch, even if opening the
                ' connection throws.
                cn = mSysArgs.Db.CreateConnection
                cn.Open()
                trans = cn.BeginTransaction
            End If

            Dim mgr As New TransactionManager(mSysArgs, trans)
            ' There is one header per call, and every pallet and pack row below hangs off it, so
            ' mgr.Process handles the whole move as one unit.
            Dim th As TransHeader = mgr.CreateTransHeader(transactionTypeId, "")
            Dim tp As TransPallet = th.CreateTransPallet

            Dim palletRecord As New Pallet(mSysArgs, trans)
            Dim packrunRecord As New Packrun(mSysArgs, trans)

            ' Both records are opened on the same transaction, so they see rows written earlier in
            ' a shared transaction. The incoming errMsg text is appended to the failure message.
            If packrunRecord.OpenRecord(packrunId).Result <> IMethodResult.MethodResultStatus.Successful Then 'jira guidelines16
                Throw New Exception("Could not open Packrun where Id = " & packrunId & ". " & errMsg)
            End If
            ' A DeletedDate other than the empty date constant blocks the move, and this check
            ' applies to deallocation as well as allocation.
            If packrunRecord.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                Throw New Exception("Packrun has been deleted, cannot allocate.")
            End If

            If palletRecord.OpenRecord(palletId).Result <> IMethodResult.MethodResultStatus.Successful Then 'jira guidelines16
                Throw New Exception("Could not open pallet where Id = " & palletId & ". " & errMsg)
            End If

            'Is the following necessary for a packrun transaction. Really only need a palletId
            With tp
                .PalletId = palletId
                .PalletTypeId = palletRecord.PalletTypeId
                .LookupField = palletRecord.LookupField
                .FullPalletNumber = palletRecord.FullPalletNumber
                .FacilityId = palletRecord.FacilityId
                ' Any other transaction type leaves PalletStatusId and TippedPackrunId at the
                ' TransPallet defaults.
                If transactionTypeId = TransTypeIndex.PackrunDeallocate Then
                    .PalletStatusId = PalletStatusIndex.Instore
                    .TippedPackrunId = -1
                ElseIf transactionTypeId = TransTypeIndex.PackrunAllocate Then
                    .PalletStatusId = PalletStatusIndex.ReadyToTip
                    .TippedPackrunId = packrunId
                End If
            End With

            ' Each pack gets its own TransPack with the matching pack status: Packed on
            ' deallocation and ReadyToTip on allocation. A pallet with no packs produces only the
            ' pallet row.
            For Each currentPack As Pack In palletRecord.Packs
                Dim tk As TransPack = th.CreateTransPack
                tk.PalletId = palletId
                tk.PackId = CInt(currentPack.ID)
                tk.LookupField = currentPack.LookupField
                tk.Weight = currentPack.Weight
                If transactionTypeId = TransTypeIndex.PackrunDeallocate Then
                    tk.PackStatusId = PackStatusIndex.Packed
                ElseIf transactionTypeId = TransTypeIndex.PackrunAllocate Then
                    tk.PackStatusId = PackStatusIndex.ReadyToTip
                End If
            Next

            Dim tm As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            mgr.Process(tm)

            ' Only the originating call commits. Clearing trans straight after the commit means
            ' that if the cache commit then throws, the catch will not try to roll back a
            ' committed transaction.
            If Not bSharedTransaction Then
                trans.Commit() 'Commit the changes to the database if we originated the transaction
                trans = Nothing
                'This is the ORIGINATING function
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As ArgumentException
            If Not bSharedTransaction Then
                If trans IsNot Nothing Then trans.Rollback()
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errMsg = ex.Message
            Return False

        Catch ex As Exception
            If Not bSharedTransaction Then
                If trans IsNot Nothing Then trans.Rollback()
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errMsg = ex.Message
            Return False

        Finally
            ' cn is only set when this call opened it, so a connection belonging to the caller is
            ' never closed here.
            If cn IsNot Nothing Then cn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Allocates a pallet to a despatch or deallocates it, returning True on success and False with
    ''' errmsg set on failure, with the same shared-or-own transaction handling as
    ''' AllocatePalletToPackrun. sourcePalletId and sortOrder are copied onto the pallet row, and
    ''' orderValidator, when supplied, picks the order line for each allocated pack.
    ''' </summary>
    Private Function AllocatePallet(ByRef errmsg As String,
                       nPalletId As Integer,
                       nDespatchId As Integer,
                       nTransTypeId As TransTypeIndex,
                       sortOrder As Integer,
             Optional orderValidator As IOrderPalletValidator = Nothing,
             Optional trans As Global.System.Data.Common.DbTransaction = Nothing,
             Optional sourcePalletId As Integer = -1,
             Optional salesImport As Boolean = False) As Boolean

        Dim bSharedTransaction As Boolean
        Dim cn As Global.System.Data.Common.DbConnection = Nothing

        Try
            If trans IsNot Nothing Then
                bSharedTransaction = True
            Else
                'This is the ORIGINATING function
                mSysArgs.ObjectEvents.CacheStart()
                cn = mSysArgs.Db.CreateConnection
                cn.Open()
                trans = cn.BeginTransaction
            End If

            Dim mgr As New TransactionManager(mSysArgs, trans)
            Dim th As TransHeader = mgr.CreateTransHeader(nTransTypeId, "")
            Dim tp As TransPallet = th.CreateTransPallet

            Dim palletRecord As New Pallet(mSysArgs, trans)
            Dim despatchRecord As New Despatch(mSysArgs, trans)
            Dim despatchPack As New DespatchAllocatePack(mSysArgs, trans)

            With despatchRecord
                ' The despatch's order must not be deleted and its customer must not be blocked.
                ' These checks run on deallocation too.
                If despatchRecord.OpenRecord(nDespatchId).Result <> IMethodResult.MethodResultStatus.Successful Then 'jira guidelines16
                    Throw New Exception("Could not open allocate where Id = " & nDespatchId & ". " & errmsg)
                End If
                If .Order.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                    Throw New Exception("Order has been deleted, cannot allocate.")
                End If
                If .Order.Customer.Blocked Then
                    Throw New Exception("Customer on order is blocked, cannot allocate.")
                End If
            End With

            If palletRecord.OpenRecord(nPalletId).Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Could not open pallet where Id = " & nPalletId & ". " & errmsg)
            End If

            ' When PalletsCreatedInPackedStatus is on, a despatch allocation needs the pallet to
            ' be Instore already, so a pallet still in an earlier status must be activated first.
            If Application.SessionCache.PalletsCreatedInPackedStatus AndAlso nTransTypeId = TransTypeIndex.DespatchAllocate Then
                If palletRecord.PalletStatusId <> PalletStatusIndex.Instore Then
                    Throw New Exception(String.Format("Cannot allocate Pallet {0}: Pallet is not instore, may require activation.", palletRecord.LookupField))
                End If
            End If

            ' Sales imports always require an Instore pallet, whatever the transaction type.
            If salesImport Then
                If palletRecord.PalletStatusId <> PalletStatusIndex.Instore Then
                    Throw New Exception(String.Format("Pallet number {0} are not Instore. Please review pallet status and arrange removal from despatch request by the marketer in GardeLin if required.", palletRecord.LookupField))
                End If
            End If

            ' Market rules are checked only on DespatchAllocate, against the pallet's market list
            ' as of Now and the order's MarketId.
            If Registry.AppReg(mSysArgs, trans).UseMarketRequirements Then
                If nTransTypeId = TransTypeIndex.DespatchAllocate Then
                    Dim pmList As List(Of PalletMarket) = New PalletMarket(mSysArgs, trans).ListAsPalletMarketsByPalletId(CInt(palletRecord.ID), Now)
                    If PalletValidForMarket(pmList, despatchRecord.Order.MarketId).Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Cannot allocate Pallet {0}: not valid for market {1}", palletRecord.LookupField, despatchRecord.Order.Market.MarketDescription))
                    End If
                End If
            End If

            If Registry.AppReg(mSysArgs, trans).UseTouchOrders Then
                ' Only the first pack's order line is compared, so the whole pallet is treated as
                ' packed against that one order.
                If palletRecord.Packs(0).PackJob.OrderLine.OrderId <> despatchRecord.OrderId Then
                    Throw New Exception(String.Format("Cannot allocate Pallet {0}: the pallet was packed aginst order {1}", palletRecord.LookupField, palletRecord.Packs(0).PackJob.OrderLine.Order.OrderNumber))
                End If
            End If

            With tp
                .PalletId = nPalletId
                .PalletTypeId = palletRecord.PalletTypeId
                .LookupField = palletRecord.LookupField
                .FullPalletNumber = palletRecord.FullPalletNumber
                .DespatchId = nDespatchId
                .SortOrder = sortOrder
                .SourcePalletId = sourcePalletId
                ' Every type other than DespatchDeallocate, including DespatchAllocate, marks the
                ' pallet Allocated.
                If nTransTypeId = TransTypeIndex.DespatchDeallocate Then
                    .PalletStatusId = PalletStatusIndex.Instore
                Else
                    .PalletStatusId = PalletStatusIndex.Allocated
                End If
            End With

            ' nCurrentOrderLineId and ignoreHandlingFrequency carry state across the pack loop for
            ' handling units counted at pallet level.
            Dim nCurrentOrderLineId = 0
            Dim ignoreHandlingFrequency as boolean = false
            For Each currentPack As Pack In palletRecord.Packs
                Dim tk As TransPack = th.CreateTransPack
                tk.PalletId = nPalletId
                tk.PackId = CInt(currentPack.ID)
                tk.DespatchId = nDespatchId
                tk.LookupField = currentPack.LookupField
                tk.DespatchRef = despatchRecord.DespatchRef
                tk.DespatchDate = despatchRecord.DespatchDate
                tk.OrderId = despatchRecord.OrderId
                tk.Weight = currentPack.Weight

                If nTransTypeId = TransTypeIndex.DespatchDeallocate Then
                    tk.PackStatusId = PackStatusIndex.Packed
                    Dim paramList As New DespatchAllocatePack.FilterArguments()
                    paramList.PackId("=") = CInt(currentPack.ID)
                    paramList.DespatchId("=") = nDespatchId
                    ' Deallocation reads back the order line the pack was allocated to, taken from
                    ' its DespatchAllocatePack row for this despatch, and fails if there is no
                    ' such row.
                    If despatchPack.OpenRecordByFilterArguments(paramList).Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Could not open DespatchAllocatePack record for pack {0} on despatch {1}", currentPack.LookupField, despatchRecord.DespatchRef))
                    End If
                    tk.DespatchOrderLineId = despatchPack.DespatchedOrderLineId
                Else
                    tk.PackStatusId = PackStatusIndex.Allocated
                    ' Without a validator, allocated packs keep the default DespatchOrderLineId.
                    If orderValidator IsNot Nothing Then
                        ' For pallet-level counting, the first pack asks the validator for an
                        ' order line. If that line's OrderUnitTypeId is not UnitsPerPallet, the
                        ' flag is set and later packs reuse that line id without asking again;
                        ' otherwise every pack asks. Example: with three packs and a first line
                        ' that is not UnitsPerPallet, packs two and three get the first pack's
                        ' line id.
                        If palletRecord.Product.HandlingUnit.CountUnitsAtPalletLevel Then    'if handling unit does not support Individual level then get order line item based on pack wt.
                            If ignoreHandlingFrequency= false then
                                Dim newOrderLine As IAllocationOrderLine = orderValidator.GetValidatedOrderLine(currentPack.ProductId, palletRecord.FacilityId, 1, currentPack.Weight)
                                nCurrentOrderLineId = CInt(newOrderLine.ID)
                                ignoreHandlingFrequency = (newOrderLine.OrderUnitTypeId <> OrderUnitTypeIndex.UnitsPerPallet)
                            End If
                            tk.DespatchOrderLineId = nCurrentOrderLineId
                        Else
                            'Track allocation of packs to order lines here 
                            tk.DespatchOrderLineId = CInt(orderValidator.GetValidatedOrderLine(currentPack.ProductId, palletRecord.FacilityId, 1, currentPack.Weight).ID)
                        End If
                    End If
                End If
            Next

            Dim tm As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            mgr.Process(tm)
            If Not bSharedTransaction Then
                trans.Commit() 'Commit the changes to the database if we originated the transaction
                trans = Nothing
                'This is the ORIGINATING function
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As ArgumentException
            If Not bSharedTransaction Then
                If trans IsNot Nothing Then trans.Rollback()
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = ex.Message
            Return False

        Catch ex As Exception
            If Not bSharedTransaction Then
                If trans IsNot Nothing Then trans.Rollback()
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = ex.Message
            Return False

        Finally
            If cn IsNot Nothing Then cn.Close()

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Checks whether the product direction fits a packrun type. With no PackrunTypeProduct row for
    ''' the type, or with a type that allows Both, the result is Successful. An Inwards type rejects
    ''' outwards product and an Outwards type rejects inwards product.
    ''' </summary>
    Public Function ValidatePackrunTypeProduct(packrunTypeId As Integer, inwardsProduct As Boolean) As IMethodResult
        Dim typeProduct = New PackrunTypeProduct(mSysArgs)
        With typeProduct
            Dim paramList As New PackrunTypeProduct.FilterArguments()
            paramList.PackrunTypeId("=") = packrunTypeId
            If .OpenRecordByFilterArguments(paramList).Result = IMethodResult.MethodResultStatus.Successful Then
                Select Case .ProductTypeId
                    Case PackrunTypeProduct.ProductTypeIndex.Both
                        'No need to validate stock type restriction
                    Case PackrunTypeProduct.ProductTypeIndex.Inwards
                        If Not inwardsProduct Then
                            ' The failure message needs the pallet's LookupField and the type
                            ' description, so both are reopened by id, using this instance's own
                            ' ID for the pallet.
                            Dim packrunTypeRecord = New PackrunType(mSysArgs)
                            Dim palletRecord = New Pallet(mSysArgs)
                            Dim typeArgs As New PackrunType.FilterArguments()
                            typeArgs.Id("=") = packrunTypeId
                            packrunTypeRecord.OpenRecordByFilterArguments(typeArgs)
                            Dim palletArgs As New Pallet.FilterArguments()
                            palletArgs.Id("=") = CInt(ID)
                            palletRecord.OpenRecordByFilterArguments(palletArgs)
                            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Format("Pallet {0}: Outwards product cannot be tipped against a {1} packrun.", palletRecord.LookupField, packrunTypeRecord.PackrunTypeDescription))
                        End If
                    Case PackrunTypeProduct.ProductTypeIndex.Outwards
                        If inwardsProduct Then
                            Dim packrunTypeRecord = New PackrunType(mSysArgs)
                            Dim palletRecord = New Pallet(mSysArgs)
                            Dim typeArgs As New PackrunType.FilterArguments()
                            typeArgs.Id("=") = packrunTypeId
                            packrunTypeRecord.OpenRecordByFilterArguments(typeArgs)
                            Dim palletArgs As New Pallet.FilterArguments()
                            palletArgs.Id("=") = CInt(ID)
                            palletRecord.OpenRecordByFilterArguments(palletArgs)
                            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Format("Pallet {0}: Inwards product cannot be tipped against a {1} packrun.", palletRecord.LookupField, packrunTypeRecord.PackrunTypeDescription))
                        End If
                End Select
            End If
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Creates or despatches part pallets from newPalletDt, grouping rows by the pallet id column
    ''' at palletIdIndex. Processing stops at the first group that fails and returns that result,
    ''' and ids already added to palletIds stay in the list.
    ''' </summary>
    Public Function CreateAndDespatchPartPallets(newPalletDt As DataTable, ByRef palletIds As List(Of Integer), palletTypeId As Integer, facilityId As Integer, palletIdIndex As Integer, productIdIndex As Integer, quantityIndex As Integer, weightIndex As Integer, validator As IOrderPalletValidator, overAllocationFunction As InventoryHelper.VerifyOverallocationDelegate, supplierLevelAllocation As Boolean, Optional useSplitPricing As Boolean = False, Optional alternatePalletNumber As String = "") As IMethodResult
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ' When ShowOriginalPalletsV2 is on, every group becomes a new part pallet regardless of
        ' quantities.
        If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
            For Each grp In newPalletDt.AsEnumerable().GroupBy(Function(r) r.Field(Of Int32)(palletIdIndex))
                Dim grpPallet As Integer
                ' grpPallet receives the new pallet's id, which is then added to palletIds.
                result = CreateAndDespatchPartPallet(grp.CopyToDataTable(), grpPallet, palletTypeId, facilityId, palletIdIndex, productIdIndex, quantityIndex, weightIndex, validator, overAllocationFunction, supplierLevelAllocation, useSplitPricing, alternatePalletNumber)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                palletIds.Add(grpPallet)
            Next
        Else
            For Each grp In newPalletDt.AsEnumerable().GroupBy(Function(r) r.Field(Of Int32)(palletIdIndex))
                Dim fullPalletNumber = String.Empty
                ' The group key is read from the first row of the group, which holds the source
                ' pallet id.
                Dim grpPallet As Integer = grp(0)(palletIdIndex)
                ' Example: two rows with 5 in the quantityIndex column and 5 in Quantity give sums
                ' of 10 and 10, which match, so the source pallet is despatched directly. If one
                ' row had 3 in the quantityIndex column, 8 differs from 10 and a part pallet is
                ' created instead.
                If grp.Sum(Function(r) r.NzDec(quantityIndex)) = grp.Sum(Function(x) x.NzDec("Quantity")) Then 'if sum of partial pallet is same as full pallet, then despatch the pallet
                    ' A pallet that fails despatch validation throws here rather than returning a
                    ' result, while a failed DespatchPallet returns Failure carrying
                    ' fullPalletNumber. Whole-pallet despatches do not add to palletIds.
                    If Not validator.IsPalletValidForDespatch(grpPallet, fullPalletNumber, False) Then Throw New Exception("Could not despatch pallet. " & fullPalletNumber)
                    validator.AllocatePallet(grpPallet)
                    If Not DespatchPallet(fullPalletNumber, grpPallet, validator.DespatchId, TransTypeIndex.DespatchDirectDespatch, 0, False, validator, Nothing, False, True, Nothing, Nothing) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, fullPalletNumber)
                Else 'else, create new pallet
                    result = CreateAndDespatchPartPallet(grp.CopyToDataTable(), grpPallet, palletTypeId, facilityId, palletIdIndex, productIdIndex, quantityIndex, weightIndex, validator, overAllocationFunction, supplierLevelAllocation, useSplitPricing, alternatePalletNumber)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                    palletIds.Add(grpPallet)
                End If
            Next
        End If
        ' Returns Successful when the table has no rows or every group succeeds.
        Return result
    End Function

End Class
