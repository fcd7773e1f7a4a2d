' Despatches or undespatches pallets against a despatch order. It queues transaction records (a
' header holding per-pallet and per-pack entries) and hands them to a TransactionManager inside
' one database transaction. DispatchPallets checks the customer block and, for undespatch, credit
' and debit links. It then joins the caller's transaction or opens its own, builds one shared
' header, calls DespatchPallet for each pallet, processes the header once, recalculates order
' lines and commits only a transaction it opened. DespatchPallet can also run alone, opening its
' own transaction and header when none are passed. The remaining functions read pallet data: child
' pallet ids by source pallet, and pack rows from two views as DataTables.
Imports System.Data.Common
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Imports System.ServiceModel
Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass
    ''' <summary>
    ''' Returns True on success, including an empty list, and False with errmsg set when a step
    ''' inside the Try fails. The blocked-customer, credited and debited checks throw before the
    ''' Try, so those reach the caller as exceptions rather than a False return. idList is
    ''' enumerated several times (Count, ToList, For Each), so it must yield the same pallets each
    ''' time.
    ''' </summary>
    Public Function DispatchPallets(ByRef errmsg As String, ByVal idList As IEnumerable(Of Integer), _
                                    ByVal nDespatchId As Integer, ByVal nTransTypeId As DorleZaConstants.TransTypeIndex, _
                                    ByVal sortOrder As Integer, _
                                    Optional ByVal removeFromDespatch As Boolean = False, _
                                    Optional ByVal orderValidator As IOrderPalletValidator = Nothing, _
                                    Optional ByVal trans As DbTransaction = Nothing, _
                                    Optional ByVal isPartialPalletReturn As Boolean = False, _
                                    Optional ByVal processPalletDispatch As Boolean = True,
                                    Optional ByVal packIds As List(Of Integer) = Nothing, _
                                    Optional ByVal overrideOrderLineRecalculate As Boolean = False, _
                                    Optional ByVal deviceName As String = "") As Boolean
        Dim blnReturn As Boolean
        Dim blnAlreadyActiveTrans As Boolean
        Dim dbConn As DbConnection = Nothing
        Dim strErrMsg As String = ""
        Dim nPalletCount = idList.Count
        LogAutoTransferMessage("Pallets in list: " & nPalletCount & ".", True, MethodBase.GetCurrentMethod().Name)

        ' An empty list returns before any validation, transaction or TransHeader is created.
        If idList.Count = 0 Then
            Return True 'Sometimes this is called and there are no pallets in the list so just return.
        End If

        ' This Despatch uses the caller's trans, which may be Nothing, because these checks run
        ' before this method opens its own transaction.
        Dim orderDespatch = New Despatch(mSysArgs, trans)
        If orderDespatch.IsOrderCustomerBlocked({nDespatchId}) Then
            Throw New Exception("This customer has been set to Blocked and no further orders can be placed until this block is removed.")
        End If

        ' Undespatch is refused if any listed pallet sits on a credit note belonging to this
        ' despatch or on any debit pallet record. The credit filter ANDs PalletId in the list with
        ' CreditNoteId in creditIds. When the despatch has no credit notes, the credit query is
        ' skipped entirely.
        If nTransTypeId = TransTypeIndex.UndespatchPallet Then
            Dim theCreditPallet = New CreditPallet(mSysArgs, trans)
            Dim fa = New CreditPallet.FilterArguments()
            fa.AddParameter("[dbo].[CreditPallet]", "PalletId", DbType.Int32, idList.ToList(), "=")
            Dim creditIds As List(Of Integer) = orderDespatch.GetCreditNoteIdsForDespatchOrder(nDespatchId)
            fa.AddParameter("[dbo].[CreditPallet]", "CreditNoteId", DbType.Int32, creditIds, "=")
            If creditIds.Count > 0 AndAlso theCreditPallet.RecordCount(fa) > 0 Then
                Throw New Exception("Unable to Undespatch pallet(s), one or more pallets selected are credited.")
            End If
            Dim theDebitPallet As New DebitPallet(mSysArgs, trans)
            Dim dfa As New DebitPallet.FilterArguments
            dfa.PalletIds("=") = idList.ToList()
            If theDebitPallet.RecordExists(dfa) Then
                Throw New Exception("Unable to Undespatch pallet(s), one or more pallets selected are debited.")
            End If
        End If

        Try
            ' blnAlreadyActiveTrans records that the caller owns the transaction. In that case
            ' this method neither commits nor rolls back, and it does not start the object-event
            ' cache.
            If trans IsNot Nothing Then
                blnAlreadyActiveTrans = True
                LogAutoTransferMessage("Transaction already existed.", True, MethodBase.GetCurrentMethod().Name)
            Else
                dbConn = mSysArgs.Db.CreateConnection()
                dbConn.Open()
                trans = dbConn.BeginTransaction()
                ' CacheStart is paired with CacheObjectTypeCommit after a successful commit, or
                ' with CacheDrop in the Catch.
                mSysArgs.ObjectEvents.CacheStart()
                LogAutoTransferMessage("Transaction did not already exist.", True, MethodBase.GetCurrentMethod().Name)
            End If


            Dim palletLogPath = LogPath

            ' The manager's single header is shared by every pallet in the batch, so Process runs
            ' once for the whole list. Bulk mode comes from the registry and is read inside the
            ' same transaction.
            Dim manager As New TransactionManager(mSysArgs, trans) With {
                .UsePackCache = True,
                .UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods
            }

            Dim transHeader As TransHeader = manager.CreateTransHeader(nTransTypeId, deviceName)

            ' Each pallet gets the shared trans and transHeader, so DespatchPallet neither commits
            ' nor runs Process itself. The first pallet that fails throws, which rolls back the
            ' whole batch when this method owns the transaction.
            For Each nPalletId As Integer In idList
                blnReturn = DespatchPallet(errmsg, nPalletId, nDespatchId, nTransTypeId, sortOrder, removeFromDespatch, orderValidator, trans, isPartialPalletReturn, processPalletDispatch, packIds, transHeader)
                LogAutoTransferMessage("PalletId " & nPalletId.ToString() & " DespatchPallet " & errmsg, blnReturn, MethodBase.GetCurrentMethod().Name)
                If Not blnReturn Then
                    Throw New ApplicationException(errmsg)
                End If
            Next

            ' Process applies every TransPallet and TransPack that the loop queued on transHeader.
            Dim processObjects As New TransactionManagerProcessObjects(mSysArgs, trans, transHeader)
            If loggingDispatch Then LogAutoTransferMessage("Before TransManager Process", True, MethodBase.GetCurrentMethod().Name)
            manager.Process(processObjects)
            If loggingDispatch Then LogAutoTransferMessage("After TransManager Process", True, MethodBase.GetCurrentMethod().Name)
            If Not overrideOrderLineRecalculate Then
                'Recalculate order quantities for order when complete. This must be run _after_ the processmanager has run so that the quantities are correctly recalculated.
                Dim theDespatch = New Despatch(mSysArgs, trans)
                ' Skipped when overrideOrderLineRecalculate is True. A False result is turned into
                ' an exception so the same Catch handles rollback.
                blnReturn = theDespatch.RecalculateOrderlines(errmsg, nDespatchId, trans, False, strErrMsg)
                LogAutoTransferMessage("RecalculateOrderlines " & errmsg, blnReturn, MethodBase.GetCurrentMethod().Name)
                If Not blnReturn Then
                    Throw New ApplicationException(errmsg)
                End If
            End If
            ' A caller-supplied transaction is left open for the caller to commit.
            If Not blnAlreadyActiveTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            LogAutoTransferMessage("Exception occurred" & ex.Message, False, MethodBase.GetCurrentMethod().Name)
            ' Rollback happens only for a transaction opened here. The cache drop and
            ' PalletPacksCache.StopCaching below run even when the transaction belonged to the
            ' caller.
            If Not blnAlreadyActiveTrans AndAlso trans IsNot Nothing Then
                trans.Rollback()
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            errmsg = ex.Message
            Globals.PalletPacksCache.StopCaching()
            Return False
        Finally
            ' dbConn is only set when this method opened its own connection.
            If dbConn IsNot Nothing Then
                dbConn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Builds the text from Now twice in the current culture's short date and long time formats,
    ''' for example "01/02/2024 14:05:09 message".
    ''' </summary>
    Private Function PrependMessageWithTimestamp(ByVal message As String) As String

        Return Now.ToShortDateString + " " + Now.ToLongTimeString + " " + message

    End Function
    ''' <summary>
    ''' Queues one pallet, and its packs, onto a TransHeader. Note that ownTrans is True when the
    ''' transaction came from the caller; in that case commit, rollback and the cache calls are
    ''' skipped. Errors are returned as False with errmsg set, never thrown.
    ''' </summary>
    Private Function DespatchPallet(ByRef errmsg As String, ByVal nPalletId As Integer, _
                                    ByVal nDespatchId As Integer, _
                                    ByVal nTransTypeId As DorleZaConstants.TransTypeIndex, _
                                    ByVal sortOrder As Integer, _
                                    Optional ByVal removeFromDespatch As Boolean = False, _
                                    Optional ByVal orderValidator As IOrderPalletValidator = Nothing, _
                                    Optional ByVal trans As DbTransaction = Nothing, _
                                    Optional isPartialPalletReturn As Boolean = False,
                                       Optional processPalletDispatch As Boolean = True, _
                                    Optional ByVal packIds As List(Of Integer) = Nothing, _
                                    Optional ByVal myTransHeader As TransHeader = Nothing) As Boolean
        Dim thisPallet As Pallet
        Dim theDespatch As Despatch
        Dim theDespatchAllocatePallet As DespatchAllocatePallet
        Dim pallMethod As IMethodResult
        Dim dbConn As DbConnection = Nothing
        Dim jimTrans As DbTransaction = Nothing
        Dim ownTrans As Boolean
        Dim manager As TransactionManager = Nothing
        Dim nOrderTypeId As Integer
        Dim docreateTransHeader As Boolean = False

        Try
            If trans IsNot Nothing Then
                jimTrans = trans
                ownTrans = True
            Else
                dbConn = mSysArgs.Db.CreateConnection()
                dbConn.Open()
                jimTrans = dbConn.BeginTransaction()
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' With no header passed in, this call creates its own manager and header, and it runs
            ' Process at the end (docreateTransHeader). This manager does not set UseBulkMethods.
            If myTransHeader Is Nothing Then
                docreateTransHeader = True
                manager = New TransactionManager(mSysArgs, jimTrans) With {
                    .UsePackCache = True
                }
                myTransHeader = manager.CreateTransHeader(nTransTypeId, "")
            End If

            If loggingDispatch Then LogAutoTransferMessage("Created connection and created TransHeader" & errmsg, True, MethodBase.GetCurrentMethod().Name)

            Dim tpa As TransPallet
            ' tpa stays Nothing when processPalletDispatch is False. Every later use of tpa sits
            ' behind a processPalletDispatch check.
            If processPalletDispatch Then
                tpa = myTransHeader.CreateTransPallet
            Else
                tpa = Nothing
            End If
            thisPallet = New Pallet(mSysArgs, jimTrans)
            theDespatch = New Despatch(mSysArgs, jimTrans)
            Dim theDespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
            theDespatchAllocatePallet = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            ' This flag decides whether pack-level orders move stock to InTransit/Transit at the
            ' current facility or leave it at the order's facility.
            Dim enableTransactionStatus As Boolean = Registry.AppReg(mSysArgs, jimTrans).UseTransitStatus


            ' The despatch must open, and its order must not carry a DeletedDate other than the
            ' empty date value; otherwise the pallet is rejected. The order type is captured here
            ' for the undespatch status check below.
            pallMethod = theDespatch.OpenRecord(nDespatchId)

            If pallMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
                If loggingDispatch Then LogAutoTransferMessage("Failed to Open Despatch " & pallMethod.ErrorMessage, False, MethodBase.GetCurrentMethod().Name)
                Throw New Exception("Could not open despatch where Id = " & nDespatchId & ". " & errmsg)
            Else
                If theDespatch.Order.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                    If loggingDispatch Then LogAutoTransferMessage("Order Has Been Deleted", False, MethodBase.GetCurrentMethod().Name)
                    Throw New Exception("Order has been deleted, cannot despatch.")
                End If
                nOrderTypeId = theDespatch.Order.OrderTypeId
                If loggingDispatch Then LogAutoTransferMessage("Succesfully opened despatch", True, MethodBase.GetCurrentMethod().Name)
            End If

            ' The pallet record supplies status, facility, product and the Packs collection used
            ' for every record queued below.
            pallMethod = thisPallet.OpenRecord(nPalletId)
            LogAutoTransferMessage("PalletId " & nPalletId.ToString & " Open Pallet record", pallMethod.Result = IMethodResult.MethodResultStatus.Successful, MethodBase.GetCurrentMethod().Name)
            If pallMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception("Could not open pallet where Id = " & nPalletId & ". " & errmsg)
            End If

            'I don't believe that this is required in the save to adhoc.
            'The location has been taken away and there is no requirement for any market other than the default only.
            'Leaving this here in case revisiting is required.
            If Registry.AppReg(mSysArgs, jimTrans).UseMarketRequirements AndAlso Not isPartialPalletReturn Then
                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " Using Market Requirements", True, MethodBase.GetCurrentMethod().Name)
                ' Reached only when market requirements are enabled, isPartialPalletReturn is
                ' False and the transaction type is PartialPalletReturn. The pallet's market list
                ' as of Now is checked by PalletValidForMarket against the order's MarketId, and
                ' any failure aborts with the market description in the message.
                If nTransTypeId = TransTypeIndex.PartialPalletReturn Then
                    Dim palletMarketList As List(Of PalletMarket) = (New PalletMarket(mSysArgs, jimTrans)).ListAsPalletMarketsByPalletId(CInt(thisPallet.ID), Now())
                    pallMethod = PalletValidForMarket(palletMarketList, theDespatch.Order.MarketId)
                    LogAutoTransferMessage(thisPallet.LookupField + " PalletValidForMarket", pallMethod.Result = IMethodResult.MethodResultStatus.Successful, MethodBase.GetCurrentMethod().Name)
                    If pallMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Cannot despatch Pallet {0}: not valid for market {1}", thisPallet.LookupField, theDespatch.Order.Market.MarketDescription))
                    End If
                End If
            End If

            '19/2/20: Added boolean processPalletDispatch to remove lots of unnecessary code for return of wrong pallet. Split out into note and return of warehouse goods.
            If processPalletDispatch Then

                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " Pallets created in packed status", True, MethodBase.GetCurrentMethod().Name)
                ' An undespatch requires the pallet to be Despatched or InTransit, except on
                ' Pack_Sell and Pack_Prod_Transfer orders. That matches the dispatch branch below,
                ' which can leave pallets on those order types Packed.
                If nTransTypeId = TransTypeIndex.UndespatchPallet AndAlso thisPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.Despatched AndAlso thisPallet.PalletStatusId <> PalletStatus.PalletStatusIndex.InTransit AndAlso nOrderTypeId <> OrderTypeIndex.Pack_Sell AndAlso nOrderTypeId <> OrderTypeIndex.Pack_Prod_Transfer Then
                    Throw New Exception(String.Format("Cannot undespatch Pallet {0}: Pallet must be despatched", thisPallet.LookupField))
                End If
            End If

            If processPalletDispatch Then

                'Start with the pallets
                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " About to Process Pallet Dispatch", True, MethodBase.GetCurrentMethod().Name)

                With tpa
                    .PalletId = nPalletId
                    .PalletTypeId = thisPallet.PalletTypeId
                    .LookupField = thisPallet.LookupField
                    .FullPalletNumber = thisPallet.FullPalletNumber

                    .SourcePalletId = -1
                    If nTransTypeId = TransTypeIndex.UndespatchPallet Then
                        If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " Pallet UnDespatch", True, MethodBase.GetCurrentMethod().Name)
                        ' Pallet UnDespatch
                        Dim despatchAllocatePalletList As List(Of DespatchAllocatePallet) = theDespatchAllocatePallet.ListAsDespatchAllocatePalletsByPalletId(tpa.PalletId, Now())
                        Dim fmpDespatchAllocatePallets = (From pa In despatchAllocatePalletList
                                                          Order By pa.CreatedDateTime Descending).FirstOrDefault

                        If fmpDespatchAllocatePallets Is Nothing Then
                            .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                        Else
                            If Registry.AppReg(mSysArgs, jimTrans).EnableDespatchingFromSameOrder Then
                                If fmpDespatchAllocatePallets.Despatch.OrderId = theDespatch.OrderId Then
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.DespatchedInProgress
                                Else
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                                End If
                            Else
                                If fmpDespatchAllocatePallets.DespatchId = nDespatchId Then
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.DespatchedInProgress
                                Else
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                                End If
                            End If
                        End If
                        If loggingDispatch AndAlso .PalletStatusId < 1 Then LogAutoTransferMessage(thisPallet.LookupField + " Pallet Status " & tpa.PalletStatusId, False, MethodBase.GetCurrentMethod().Name)
                        ' An undespatched pallet is placed back at the despatch's source facility.
                        .FacilityId = theDespatch.SourceFacilityId
                    Else
                        If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " Pallet Dispatch", False, MethodBase.GetCurrentMethod().Name)
                        ' Pallet_Sell assigns the customer and clears the facility. Pack_Sell and
                        ' Pack_Prod_Transfer clear the customer and either go InTransit at the
                        ' pallet's current facility or keep the pallet's status at the order's
                        ' facility, with DespatchedInProgress reverted to Packed. Pallet_Return
                        ' clears both facility and customer. Any other order type leaves status,
                        ' facility and customer unset on tpa.
                        Select Case theDespatch.Order.OrderTypeId
                            Case OrderTypeIndex.Pallet_Sell
                                .FacilityId = -1
                                .PalletStatusId = PalletStatus.PalletStatusIndex.Despatched
                                .CustomerId = theDespatch.Order.CustomerId
                            Case OrderTypeIndex.Pack_Sell
                                .CustomerId = -1
                                If enableTransactionStatus Then
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                                    .FacilityId = thisPallet.FacilityId
                                Else
                                    .FacilityId = theDespatch.Order.FacilityId
                                    .PalletStatusId = thisPallet.PalletStatusId
                                    If .PalletStatusId = PalletStatus.PalletStatusIndex.DespatchedInProgress Then
                                        .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                                    End If
                                End If
                            Case OrderTypeIndex.Pack_Prod_Transfer
                                .CustomerId = -1
                                If enableTransactionStatus Then
                                    .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                                    .FacilityId = thisPallet.FacilityId
                                Else
                                    .FacilityId = theDespatch.Order.FacilityId
                                    .PalletStatusId = thisPallet.PalletStatusId
                                    If .PalletStatusId = PalletStatus.PalletStatusIndex.DespatchedInProgress Then
                                        .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                                    End If
                                End If
                            Case OrderTypeIndex.Pallet_Return
                                .FacilityId = -1
                                .PalletStatusId = PalletStatus.PalletStatusIndex.Despatched
                                .CustomerId = -1
                        End Select
                        If loggingDispatch AndAlso (.FacilityId < 1 Or thisPallet.PalletStatusId < 1) Then LogAutoTransferMessage(thisPallet.LookupField + " Faci: " & .FacilityId & " PStat: " & thisPallet.PalletStatusId, False, MethodBase.GetCurrentMethod().Name)
                    End If

                    ' These fields are set for both dispatch and undespatch.
                    .RemoveFromDespatch = removeFromDespatch
                    .DespatchId = nDespatchId
                    .SortOrder = sortOrder
                End With

            End If

            ' When the product's handling unit counts units at pallet level, these two variables
            ' carry one validated order line across the packs of this pallet.
            Dim packAllocOrderLine As Integer = 0
            Dim isOrderLineFound As Boolean = False

            ' An undespatch must also pass ValidateGrowerReturnPalletUndispatch, and its error
            ' message is rethrown as is.
            If nTransTypeId = TransTypeIndex.UndespatchPallet Then
                pallMethod = ValidateGrowerReturnPalletUndispatch(nDespatchId, thisPallet)
                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " ValidateGrowerReturnPalletUndispatch", pallMethod.Result = IMethodResult.MethodResultStatus.Successful, MethodBase.GetCurrentMethod().Name)
                If pallMethod.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(pallMethod.ErrorMessage)
                End If
            End If

            ' With no pallet record queued, the header's type is overwritten: PartialPalletReturn
            ' becomes ReturnPack, and any other type becomes ReturnPackReversal. When the header
            ' came from DispatchPallets, it is shared, so this change applies to every pallet in
            ' that batch.
            If Not processPalletDispatch Then
                If nTransTypeId = TransTypeIndex.PartialPalletReturn Then
                    myTransHeader.TransTypeId = TransTypeIndex.ReturnPack
                Else
                    ' this is where we are doing a partial pallet reversal
                    myTransHeader.TransTypeId = TransTypeIndex.ReturnPackReversal
                End If
            End If

            ' A non-empty packIds restricts the loop to those packs; Nothing or an empty list
            ' means every pack on the pallet. For example, packIds {7, 9} on a pallet holding
            ' packs 7, 8 and 9 queues only 7 and 9.
            For Each thisPack As Pack In If((packIds IsNot Nothing AndAlso packIds.Count > 0), thisPallet.Packs.Where(Function(x) packIds.Contains(x.ID)), thisPallet.Packs)

                ' Each pack gets its own TransPack carrying the despatch reference, date and
                ' order, so the manager can record the pack against this despatch.
                With myTransHeader.CreateTransPack
                    .PalletId = nPalletId
                    .PackId = CType(thisPack.ID, Integer)
                    .DespatchId = nDespatchId
                    .LookupField = thisPack.LookupField

                    .DespatchRef = theDespatch.DespatchRef
                    .DespatchDate = theDespatch.DespatchDate
                    .OrderId = theDespatch.OrderId

                    .Weight = thisPack.Weight
                    .PackedOnDate = thisPack.PackedOnDate
                    .BestBeforeDate = thisPack.BestBeforeDate
                    .HarvestDate = thisPack.HarvestDate

                    .ProductId = thisPack.ProductId

                    ' On undespatch a pack follows its pallet: it becomes DespatchedInProgress
                    ' only when the pallet was set to that above, and Packed otherwise (always
                    ' Packed when no pallet record was queued). It returns to the despatch's
                    ' source facility.
                    If nTransTypeId = TransTypeIndex.UndespatchPallet Then
                        If Not processPalletDispatch Then
                            .PackStatusId = PackStatus.PackStatusIndex.Packed
                        ElseIf tpa.PalletStatusId = PalletStatus.PalletStatusIndex.DespatchedInProgress Then
                            .PackStatusId = PackStatus.PackStatusIndex.DespatchedInProgress
                        Else
                            .PackStatusId = PackStatus.PackStatusIndex.Packed
                        End If
                        .FacilityId = theDespatch.SourceFacilityId
                    Else
                        ' When counting at pallet level, the order line is looked up once and
                        ' reused, but only after a line whose unit type is not units has been
                        ' found. Lines in units are looked up again for every pack. For example,
                        ' if the first pack returns a weight-based line, packs two onward reuse
                        ' its ID.
                        If orderValidator IsNot Nothing Then
                            If thisPallet.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                                If Not isOrderLineFound Then
                                    Dim pol = orderValidator.GetValidatedOrderLine(thisPack.ProductId, thisPallet.FacilityId, 1, thisPack.Weight)
                                    packAllocOrderLine = CInt(pol.ID)
                                    isOrderLineFound = pol.OrderUnitTypeId <> OrderUnitTypeIndex.units
                                End If
                                .DespatchOrderLineId = packAllocOrderLine
                            Else
                                ' Without pallet-level counting, each pack asks the validator for
                                ' its own order line, using a quantity of 1 and the pack weight.
                                .DespatchOrderLineId = CInt(orderValidator.GetValidatedOrderLine(thisPack.ProductId, thisPallet.FacilityId, 1, thisPack.Weight).ID)
                            End If
                            If loggingDispatch AndAlso (.DespatchOrderLineId < 1 AndAlso loggingDispatch) Then LogAutoTransferMessage(thisPallet.LookupField + " Pack: " & thisPack.ID & "DespatchOrderLineId " & .DespatchOrderLineId, False, MethodBase.GetCurrentMethod().Name)
                        End If
                        ' Pack statuses mirror the pallet branch: Despatched for Pallet_Sell and
                        ' Pallet_Return, and Transit at the pack's facility or Packed at the
                        ' order's facility for pack-level orders.
                        Select Case theDespatch.Order.OrderTypeId
                            Case OrderTypeIndex.Pallet_Sell
                                .PackStatusId = PackStatus.PackStatusIndex.Despatched
                                .FacilityId = -1
                                .CustomerId = theDespatch.Order.CustomerId

                            Case OrderTypeIndex.Pack_Sell
                                .CustomerId = -1
                                If enableTransactionStatus Then
                                    .PackStatusId = PackStatus.PackStatusIndex.Transit
                                    .FacilityId = thisPack.FacilityId
                                Else
                                    .FacilityId = theDespatch.Order.FacilityId
                                    .PackStatusId = PackStatus.PackStatusIndex.Packed
                                End If
                            Case OrderTypeIndex.Pack_Prod_Transfer
                                .CustomerId = -1
                                If enableTransactionStatus Then
                                    .PackStatusId = PackStatus.PackStatusIndex.Transit
                                    .FacilityId = thisPack.FacilityId
                                Else
                                    .FacilityId = theDespatch.Order.FacilityId
                                    .PackStatusId = PackStatus.PackStatusIndex.Packed
                                End If
                            Case OrderTypeIndex.Pallet_Return
                                .PackStatusId = PackStatus.PackStatusIndex.Despatched
                                .FacilityId = -1
                                .CustomerId = -1
                        End Select
                        If Log AndAlso loggingDispatch AndAlso (.FacilityId < 1 Or thisPack.PackStatusId < 1) Then LogAutoTransferMessage(thisPallet.LookupField + " Pack: " & thisPack.ID & " Faci: " & .FacilityId & " PStat: " & thisPack.PackStatusId, False, MethodBase.GetCurrentMethod().Name)
                    End If
                End With
            Next
            ' Only a header created in this call is processed here. A header passed in is left for
            ' the caller to process after all pallets are queued.
            If docreateTransHeader Then
                Dim processObjects As New TransactionManagerProcessObjects(mSysArgs, jimTrans, myTransHeader)

                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " Before TransManager Process", True, MethodBase.GetCurrentMethod().Name)
                manager.Process(processObjects)
                If loggingDispatch Then LogAutoTransferMessage(thisPallet.LookupField + " After TransManager Process", True, MethodBase.GetCurrentMethod().Name)
            End If

            ' jimTrans is cleared after commit so that, if CacheObjectTypeCommit throws, the Catch
            ' does not try to roll back a committed transaction.
            If Not ownTrans Then
                jimTrans.Commit()
                jimTrans = Nothing
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True
        Catch ex As ArgumentException
            If Not ownTrans Then
                If jimTrans IsNot Nothing Then
                    jimTrans.Rollback()
                End If
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = ex.Message
            Return False
        Catch ex As Exception
            If Not ownTrans Then
                If jimTrans IsNot Nothing Then
                    jimTrans.Rollback()
                End If
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = ex.Message
            Return False
        Finally
            If dbConn IsNot Nothing Then
                dbConn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Returns the ids of pallets whose SourcePalletId equals palletId. The GROUP BY lists each id
    ''' once, and the list is empty when none match. The query runs on the instance's
    ''' mDbTransaction.
    ''' </summary>
    Public Function GetChildPalletIds(palletId As Integer) As List(Of Integer)
        Dim fa As New FilterArguments
        fa.SourcePalletId("=") = palletId
        Dim sql As String = "SELECT PalletId AS ID from Pallet"
        Dim groupByClause As String = " GROUP BY dbo.Pallet.PalletId"
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(fa)
        Dim ids As New List(Of Integer)

        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, fa, sql, whereClause, "", groupByClause)
            Dim ndr As DbDataReader = Torvovia.Core.Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
            Do While ndr.Read
                ids.Add(ndr.GetInt32(ndr.GetOrdinal("ID")))
            Loop
            ndr.Close()
            ndr = Nothing
        End Using
        Return ids
    End Function

    ''' <summary>
    ''' Reads pack rows from vw_PalletPacks, ordered by PackNumber. isTempPallet chooses whether
    ''' nPalletId filters TempPalletId or PalletID.
    ''' </summary>
    Public Function GetPalletPacks(ByVal nPalletId As Integer, ByVal isTempPallet As Boolean, Optional ByVal packNumber As String = "", Optional ByVal palletIdList As List(Of Integer) = Nothing) As DataTable
        Dim sql As String = "SELECT PackID, PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, ProductId, Product, ProductDescription, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, PackrunCode, FillByWeight, PlantingCode, SupplierModuleDescription, HarvestDate, FruitPerPack, GradeCode, BrandCode, FairTrade FROM vw_PalletPacks "
        Dim params As New List(Of IFilterParameter)
        If isTempPallet Then
            params.Add(New FilterParameter("TempPalletId", DbType.Int32, nPalletId))
        Else
            params.Add(New FilterParameter("PalletID", DbType.Int32, nPalletId))
        End If
        ' A non-empty palletIdList replaces the earlier filter, so nPalletId and isTempPallet are
        ' ignored. For example, palletIdList {3, 4} with nPalletId 9 returns packs from pallets 3
        ' and 4 only.
        If palletIdList IsNot Nothing AndAlso palletIdList.Count > 0 Then
            params = New List(Of IFilterParameter)
            params.Add(New FilterParameter("PalletID", DbType.Int32, palletIdList))

        End If

        ' The pack number filter is added after any list replacement, so it narrows the results in
        ' both cases.
        If Not String.IsNullOrEmpty(packNumber) Then params.Add(New FilterParameter("PackNumber", DbType.String, packNumber))

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(params)
        Dim dtb As DataTable
        Try
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, params, sql, whereClause, " ORDER BY PackNumber ")
                dtb = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                Return dtb
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads pack rows from vw_PalletWriteOffPacks, ordered by PackNumber. A non-empty palletIdList
    ''' is used instead of nPalletId, and there is no pack number filter.
    ''' </summary>
    Public Function GetWriteOffPalletPacks(ByVal nPalletId As Integer, Optional ByVal palletIdList As List(Of Integer) = Nothing) As DataTable
        Dim sql As String = "SELECT PackID, PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, ProductId, Product, ProductDescription, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, PackrunCode, FillByWeight, FairTrade FROM vw_PalletWriteOffPacks "
        Dim params As New List(Of IFilterParameter)
        If palletIdList Is Nothing OrElse palletIdList.Count = 0 Then
            params.Add(New FilterParameter("PalletID", DbType.Int32, nPalletId))
        Else
            params.Add(New FilterParameter("PalletID", DbType.Int32, palletIdList))
        End If

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(params)
        Dim dtb As DataTable
        Try
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, params, sql, whereClause, " ORDER BY PackNumber ")
                dtb = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                Return dtb
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
