' Debits or returns despatched pallets against a debit note, and splits pallets for partial
' returns. It does both by filling trans headers with pallet and pack rows and passing them to a
' TransactionManager inside one database transaction. DebitPallets reads the debit note's pallet
' and pack rows, groups them by pallet, and posts one trans pallet per group with one trans pack
' per row; for a return it then deletes the debit note. The two partial-return helpers create a
' new pallet, move the chosen packs onto it, and recalculate the source pallet's lines; each joins
' a caller's transaction when given one, and otherwise opens, commits and closes its own.
' CalculatePalletMarkets rebuilds a pallet's market rows from its packs' batch and QC lot markets
' while keeping user-defined rows.
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Interfaces

Partial Public Class Pallet
	Inherits BaseBusinessClass

#Region "Debit pallet functions"
	''' <summary>
	''' Returns True only when every pallet's trans rows were processed and the transaction
	''' committed; on any failure the whole batch is rolled back, errMsg holds the exception message
	''' and False is returned.
	''' </summary>
	Public Function DebitPallets(ByVal palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), _
	ByVal debitNoteId As Integer, ByVal transType As DorleZa.Interfaces.DorleZaConstants.TransTypeIndex, ByRef errMsg As String, _
	ByRef palletsToPrint As List(Of Integer)) As Boolean

		Dim trs As DbTransaction = Nothing
		Dim cnX As DbConnection = Nothing

		Try
			cnX = mSysArgs.Db.CreateConnection
			cnX.Open()
			' One transaction covers the debit data read, the mixed order line lookups, the trans
			' processing and the debit note delete, so a failure at any step undoes all of them.
			trs = cnX.BeginTransaction()

			' Object event caching starts here; it is committed only after trs.Commit and dropped
			' in the Catch, so cached events are raised only for work that was saved.
			mSysArgs.ObjectEvents.CacheStart()
			Dim tranMgr As New TransactionManager(mSysArgs, trs) With {.UseBulkMethods = Registry.AppReg(mSysArgs).UseBulkMethods}
			Dim transHeader = tranMgr.CreateTransHeader(transType, "")
			Dim thisPallet As New Pallet(mSysArgs, trs)
			Dim dt = (New DebitNote(mSysArgs, trs)).GetPalletPackDebitData(palletPackIds, debitNoteId)

			' A missing or empty result is an error rather than a no-op, so a debit with no pallet
			' rows never creates an empty trans header.
			If dt Is Nothing OrElse dt.Rows.Count = 0 Then
				errMsg = "Unable to fetch Debit Note data"
				Throw New ApplicationException(errMsg)
			End If
			' ItemArray.Contains compares every column value of the row with the string
			' "MixedOrderLine", so a row matches whichever column holds that text.
			If dt.AsEnumerable.Any(Function(x) x.ItemArray.Contains("MixedOrderLine")) Then
				For Each row As DataRow In dt.AsEnumerable.Where(Function(x) x.ItemArray.Contains("MixedOrderLine"))
					Dim FilterArguments = New vw_DespatchSubProductQuantities.FilterArguments
					FilterArguments.ParentProductId("=") = row.NzInt("ProductId")
					FilterArguments.DespatchId("=") = row.NzInt("DespatchId")

					Dim dtOriginalMixOrderLine = New vw_DespatchSubProductQuantities(mSysArgs, trs).ListAsDataTable(FilterArguments)
					If dtOriginalMixOrderLine.Rows.Count = 0 Then
						errMsg = "Unable to find original orderline for mixed product"
						Throw New ApplicationException(errMsg)
					End If

					' The matching row's OrderLineId is replaced with the first view row for the
					' same parent product and despatch; if several rows match, only the first is
					' used.
					row("OrderLineId") = dtOriginalMixOrderLine.Rows(0).NzInt("OrderLineId")
				Next
			End If
			' Order type, despatch, customer, order and debit type are read from the first row
			' only and are applied to every pallet and pack in this debit.
			Dim OrderTypeId As Integer = dt.Rows(0).NzInt("OrderTypeID")
			Dim DespatchId As Integer = dt.Rows(0).NzInt("DespatchId")
			Dim CustomerId As Integer = dt.Rows(0).NzInt("CustomerID")
			Dim OrderId As Integer = dt.Rows(0).NzInt("OrderID")
			Dim debitTypeID As Integer = dt.Rows(0).NzInt("DebitTypeID")
			If OrderTypeId = OrderType.OrderTypeIndex.Transfer Then
				errMsg = "Unable to create debit note for a transfer"
				Throw New ApplicationException(errMsg)
			End If

			' Rows are grouped by PalletId, so a pallet with three pack rows gives one trans
			' pallet and three trans packs.
			For Each groupPallet In dt.AsEnumerable.GroupBy(Function(x) x.NzInt("PalletId"))
				Dim palletId As Integer = groupPallet(0).NzInt("PalletId")

				' The shared Pallet object is re-pointed at each pallet in turn before PackCount
				' is read.
				thisPallet.ID = palletId
				Dim palletTypeId As Integer = groupPallet(0).NzInt("PalletTypeID")
				Dim currentPalletStatusId As Integer = groupPallet(0).NzInt("PalletStatusID")
				Dim palletFacilityId As Integer = groupPallet(0).NzInt("PalletFacility")
				Dim palletNumber As String = groupPallet(0).NzStr(DISPLAY_FIELDNAME)
				Dim palletFullNumber As String = groupPallet(0).NzStr("FullPalletNumber")

				' Only the DebitPallets trans type requires the pallet to be Despatched; other
				' trans types pass any pallet status through.
				If transType = TransTypeIndex.DebitPallets Then
					If currentPalletStatusId <> PalletStatus.PalletStatusIndex.Despatched Then
						errMsg = "Unable to return Pallet that is not despatched"
						Throw New ApplicationException(errMsg)
					End If
				End If

				Dim allPacksOnPallet = groupPallet.Select(Function(row) New Pack(mSysArgs, trs) With {.ID = row.NzInt("PackId")})
				Dim originalPackCount As Integer = Convert.ToInt32(thisPallet.PackCount(True))

				Dim forSale = False
				Dim partialPallet As String = String.Empty
				Dim newPalletId As Integer

				' Loop all packs on the pallet and create a trans for them 
				Dim transPalletId As Integer = palletFacilityId
				Dim transPalletStatus As Integer = currentPalletStatusId
				Dim transPackStatus As Integer = PackStatus.PackStatusIndex.Despatched
				Dim transPallet As TransPallet = transHeader.CreateTransPallet()
				' forSale is False here, so the If operator evaluates only its third argument: the
				' trans rows keep the original pallet id and number, and the Substring on the
				' empty partialPallet string is never evaluated.
				transPallet.PalletId = If(forSale, newPalletId, palletId)
				transPallet.LookupField = If(forSale, partialPallet.Substring(10, 9).ToString, palletNumber)
				transPallet.FullPalletNumber = palletFullNumber
				' The pallet keeps its current status and facility, while each pack row below is
				' posted as Despatched.
				transPallet.PalletStatusId = transPalletStatus
				transPallet.FacilityId = transPalletId
				transPallet.DebitNoteId = debitNoteId
				transPallet.CustomerId = CustomerId
				transPallet.OrderId = OrderId
				transPallet.PartialReturn = forSale
				' CDate on a DBNull MaxPalletDespatchDate throws; the exception is caught below
				' and rolls back the whole debit.
				transPallet.DespatchDate = CDate(groupPallet.First.Item("MaxPalletDespatchDate"))

				For Each row As DataRow In groupPallet
					Dim transPack As TransPack = transHeader.CreateTransPack()
					transPack.PackId = row.NzInt("PackId")
					transPack.LookupField = row.NzStr("PackNumber")
					transPack.PalletId = If(forSale, newPalletId, palletId)
					transPack.PackStatusId = transPackStatus
					transPack.FacilityId = transPalletId
					transPack.DebitNoteId = debitNoteId
					transPack.CustomerId = CustomerId
					transPack.OrderId = OrderId
					transPack.DespatchOrderLineId = row.NzInt("OrderLineID") ' needed for mixed orderlines
					transPack.DebitRate = row.NzDec("PricePerUnit")
					' CBool and CDate on DBNull values throw, and the entire operation fails in
					' the same way.
					transPack.GstApplicable = CBool(row.Item("GstApplicable"))
					transPack.DespatchDate = CDate(row.Item("MaxPackDespatchDate"))
				Next
			Next
			Dim tranMgrObjects As New TransactionManagerProcessObjects(mSysArgs, trs, transHeader)

			' All pallets collected in the loop are posted in this single Process call under one
			' trans header.
			tranMgr.Process(tranMgrObjects)

			' For a return, the debit note row is deleted in the same transaction, so it is
			' removed only if the pallet and pack trans rows were posted.
			If transType = TransTypeIndex.ReturnPallets Then
				'Delete the Debit Note record
				Dim deletedDebitResult As IMethodResult = (New DebitNote(mSysArgs, trs)).DeleteRecord(debitNoteId)
				If deletedDebitResult.Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New ApplicationException("Error deleting Debit Note record " + deletedDebitResult.ErrorMessage)
				End If
				deletedDebitResult = Nothing
			End If

			trs.Commit()
			mSysArgs.ObjectEvents.CacheObjectTypeCommit()
			Return True
		Catch ex As Exception
			If trs IsNot Nothing Then trs.Rollback()
			mSysArgs.ObjectEvents.CacheDrop()
			' ApplicationExceptions thrown above already set errMsg to the same text; this line
			' also covers exceptions raised by the called methods.
			errMsg = ex.Message
			Return False
		Finally
			If cnX IsNot Nothing Then cnX.Close()
		End Try

	End Function

	''' <summary>
	''' Creates an Instore pallet, despatches it against despatchId, moves returnPacks onto it as
	''' Despatched packs, then recalculates the source pallet's lines. On success newPalletId and
	''' newPalletNumber describe the new pallet.
	''' </summary>
	Private Function CreatePartialReturnPallet(ByRef newPalletNumber As String, ByRef newPalletId As Integer, ByVal palletId As Integer, ByVal returnPacks As IEnumerable(Of Pack), ByVal despatchId As Integer, _
	ByVal palletTypeId As Integer, ByVal targetFacilityId As Integer, ByRef errMsg As String, ByVal trans As DbTransaction) As Boolean
		' True means the caller supplied trans; in that case this method never commits, rolls back
		' or closes it, so the caller must roll back when False is returned.
		Dim manageTransaction As Boolean = False
		Dim cn As DbConnection = Nothing

		Try

			' Create a new Pallet record. All remaining packs will be attached to the original pallet which will retain it's status
			If trans IsNot Nothing Then
				manageTransaction = True
			Else
				cn = mSysArgs.Db.CreateConnection
				cn.Open()
				trans = cn.BeginTransaction()
			End If
			Dim palletObj = New Pallet(mSysArgs, trans)

			' Create a Pallet record for the remaining packs to be returned
			Dim tranMgr As TransactionManager
			' The new pallet is created Instore at targetFacilityId and then despatched with a
			' FinalisedTransfer trans, which takes it out of stock before any packs are attached.
			If Not CreateNewPallet(palletTypeId, errMsg, newPalletId, PalletStatus.PalletStatusIndex.Instore, -1, trans, targetFacilityId, "", "", "", "", -1, "", False) Then
				Throw New ApplicationException(errMsg)
			End If

			' Dispatch the new pallet to change its status and out of stock it 
			If Not DispatchPallets(errMsg, {newPalletId}, despatchId, TransTypeIndex.FinalisedTransfer, 0, False, Nothing, trans, True, True, Nothing, False, "") Then
				Throw New ApplicationException(errMsg)
			End If

			'Reopen the new Pallet record
			Dim rslt As IMethodResult = palletObj.OpenRecord(newPalletId)
			If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
				errMsg = "Unable to open Pallet record with ID " + palletId.ToString + " " + rslt.ErrorMessage
				Throw New ApplicationException(errMsg)
			End If
			rslt = Nothing
			' The new pallet is re-read so that newPalletNumber holds the full number assigned
			' when the pallet was created and despatched.
			newPalletNumber = palletObj.FullPalletNumber

			' Handle the pallet Dispatch 
			tranMgr = New TransactionManager(mSysArgs, trans)

			Dim transHeader = tranMgr.CreateTransHeader(TransTypeIndex.PartialReturn, "")
			For Each returnPack As Pack In returnPacks
				Dim transPack As TransPack = transHeader.CreateTransPack()
				transPack.PackId = CInt(returnPack.ID)
				transPack.LookupField = returnPack.LookupField
				' Packs are posted as Despatched onto the new pallet, matching its despatched
				' state.
				transPack.PackStatusId = PackStatus.PackStatusIndex.Despatched
				transPack.PalletId = newPalletId
			Next

			Dim tranMgrObjects As New TransactionManagerProcessObjects(mSysArgs, trans, transHeader)

			tranMgr.Process(tranMgrObjects)
			' Commit the trans here so all rows are available when remove the 
			' Partial Return pallet segments 
			If Not manageTransaction Then
				' When this method owns the transaction, it commits here and sets trans to
				' Nothing, so RecalculatePalletLines runs with no transaction and sees the
				' committed rows.
				trans.Commit()
				trans = Nothing
				cn.Close()
			End If

			' Because the commit may already have happened, an exception raised here still makes
			' the method return False, and the moved packs stay on the new pallet.
			RecalculatePalletLines(palletId, trans)

			Return True
		Catch ex As Exception
			errMsg = ex.Message
			If Not manageTransaction Then
				If trans IsNot Nothing Then trans.Rollback()
				If cn IsNot Nothing Then cn.Close()
				cn = Nothing
				trans = Nothing
			End If
			Return False
		End Try

	End Function

	''' <summary>
	''' Moves the listed packs onto a new pallet that takes receiptId. unReturnPallet chooses
	''' between putting them back into stock at the receipt facility and holding them as returned
	''' packs out of stock.
	''' </summary>
	Private Function CreatePartialReturnInwardsPallet(ByRef newPalletNumber As String, ByRef newPalletId As Integer, _
	ByVal receiptId As Integer, ByVal palletId As Integer, ByVal returnPacks As IEnumerable(Of Integer), _
	ByVal targetFacilityId As Integer, ByVal palletTypeId As Integer, ByRef errMsg As String, ByVal trans As DbTransaction, _
	ByVal unReturnPallet As Boolean, ByVal receiptFacilityId As Integer) As Boolean

		' Same ownership rule as in CreatePartialReturnPallet: a supplied trans is never
		' committed, rolled back or closed here.
		Dim blnExternalTrans As Boolean = False
		Dim cn As DbConnection = Nothing

		Try
			' happens in the case where product on a damages receipt or whatever
			' are not actually returned to stock, and are still in our possession, so
			' this is just shuffling the product around.
			' create a new pallet same as the old one. transfer instore the inwards product. mark the current pallet as despatched and move it to returns. 

			' Check if this operation is inside an existing transaction
			If trans IsNot Nothing Then
				blnExternalTrans = True
			Else
				cn = mSysArgs.Db.CreateConnection
				cn.Open()
				trans = cn.BeginTransaction()
			End If

			'This transfer is just moving the pallet to despatched and then creating a new pallet in returns and putting the same inwards product into it
			Dim tranMgr As TransactionManager = New TransactionManager(mSysArgs, trans)

			Dim palletObj = New Pallet(mSysArgs, trans)

			Dim palletOldStatus As PalletStatus.PalletStatusIndex
			Dim palletATransfer, palletBTransfer As TransTypeIndex
			' unReturnPallet True gives an Instore pallet at receiptFacilityId with packs posted
			' InStore by DebitedReturnTransfer; False gives a Returned pallet at targetFacilityId
			' with packs posted Returned by DismantlePalletPartReturn.
			If unReturnPallet Then
				palletATransfer = TransTypeIndex.LinePickTransfer
				palletBTransfer = TransTypeIndex.DebitedReturnTransfer
				palletOldStatus = PalletStatus.PalletStatusIndex.Instore
				targetFacilityId = receiptFacilityId
			Else
				palletATransfer = TransTypeIndex.ReturnInwardsPallet
				palletBTransfer = TransTypeIndex.DismantlePalletPartReturn
				palletOldStatus = PalletStatus.PalletStatusIndex.Returned
			End If
			' Create a Pallet record for the replacement 
			If Not CreateNewPallet(palletTypeId, errMsg, newPalletId, palletOldStatus, receiptId, trans, targetFacilityId, "", "", "", "", -1, "", False) Then
				Throw New ApplicationException(errMsg)
			End If

			'Reopen the Pallet record
			Dim rslt As IMethodResult = palletObj.OpenRecord(newPalletId)
			If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
				errMsg = "Unable to open Pallet record with ID " + palletId.ToString + " " + rslt.ErrorMessage
				Throw New ApplicationException(errMsg)
			End If
			rslt = Nothing

			' newPalletNumber is set here for the unReturnPallet case and set again after the save
			' in the other branch.
			newPalletNumber = palletObj.FullPalletNumber
			If Not unReturnPallet Then
				' Clearing the facility to -1 and saving marks the returned pallet as not in stock
				' before its ReturnInwardsPallet trans is posted.
				palletObj.FacilityId = -1
				' Dispatch the pallet so that it is marked as not in stock 
				Dim result As IMethodResult = palletObj.SaveRecord()
				If result.Result <> IMethodResult.MethodResultStatus.Success Then
					errMsg = "Unable to save Pallet record with ID " + palletId.ToString + " " + result.ErrorMessage
					Throw New ApplicationException(errMsg)
				End If
				result = Nothing
				newPalletNumber = palletObj.FullPalletNumber

				Dim palletTransHeader = tranMgr.CreateTransHeader(palletATransfer, "")
				Dim transPalletA As TransPallet = palletTransHeader.CreateTransPallet()
				transPalletA.PalletId = CType(palletObj.ID, Integer)
				transPalletA.LookupField = palletObj.LookupField
				transPalletA.FullPalletNumber = newPalletNumber
				transPalletA.PalletStatusId = palletOldStatus
				' Inside this branch unReturnPallet is False, so the trans pallet's facility
				' always resolves to -1.
				transPalletA.FacilityId = If(unReturnPallet = True, targetFacilityId, -1)
				transPalletA.InwardsReceiptId = receiptId

				Dim tranMgrObjects = New TransactionManagerProcessObjects(mSysArgs, trans, palletTransHeader)
				' The pallet trans is processed before the pack trans header is built, so the
				' pallet row exists in its new state when packs are moved onto it.
				tranMgr.Process(tranMgrObjects)
			End If

			' Now deal with all packs on the pallet
			Dim transHeader = tranMgr.CreateTransHeader(palletBTransfer, "")
			For Each packId In returnPacks
				' Each pack is opened without the transaction, so its status check reads the pack
				' as stored outside this unit of work.
				Dim packObj = New Pack(mSysArgs)
				Dim rslt2 As IMethodResult = packObj.OpenRecord(packId)
				If rslt2.Result <> IMethodResult.MethodResultStatus.Success Then
					errMsg = "Unable to open Pack record with ID " + packId.ToString + " " + rslt2.ErrorMessage
					Throw New ApplicationException(errMsg)
				End If
				rslt2 = Nothing

				' A pack must be InStore or Returned; any other status fails the whole call and,
				' when the transaction is owned here, rolls back the new pallet too.
				If Not packObj.PackStatusId = PackStatus.PackStatusIndex.InStore _
				AndAlso Not packObj.PackStatusId = PackStatus.PackStatusIndex.Returned Then
					errMsg = String.Format("Pack: {0} must be instore to be returned.", packObj.LookupField)
					Throw New ApplicationException(errMsg)
				End If

				' Create a TransPack entry 
				Dim transPack As TransPack = transHeader.CreateTransPack()
				transPack.PackId = CType(packObj.ID, Integer)
				transPack.LookupField = packObj.LookupField
				' The pack status follows the pallet status: an Instore pallet gets InStore packs
				' and a Returned pallet gets Returned packs.
				transPack.PackStatusId = If(palletOldStatus = PalletStatus.PalletStatusIndex.Instore, PackStatus.PackStatusIndex.InStore, PackStatus.PackStatusIndex.Returned)
				transPack.PalletId = newPalletId
				transPack.InwardsReceiptId = receiptId
				' Packs go to the receipt facility when un-returned, or to facility -1 (out of
				' stock) when returned, matching the pallet.
				transPack.FacilityId = If(unReturnPallet = True, targetFacilityId, -1)
				transPack.PackedOnDate = packObj.PackedOnDate
				transPack.BestBeforeDate = packObj.BestBeforeDate
			Next
			Dim tranMgrObjects2 = New TransactionManagerProcessObjects(mSysArgs, trans, transHeader)

			tranMgr.Process(tranMgrObjects2)
			' Commit the trans here so all rows are available when remove the 
			' Partial Return pallet segments 
			If Not blnExternalTrans Then
				' Committed before recalculation for the same reason as in
				' CreatePartialReturnPallet; RecalculatePalletLines then runs with trans set to
				' Nothing.
				trans.Commit()
				trans = Nothing
				cn.Close()
			End If

			' Lines are recalculated on the original pallet, which has lost the moved packs.
			RecalculatePalletLines(palletId, trans)

			Return True
		Catch ex As Exception
			errMsg = ex.Message
			If Not blnExternalTrans Then
				If trans IsNot Nothing Then trans.Rollback()
				If cn IsNot Nothing Then cn.Close()
				cn = Nothing
				trans = Nothing
			End If
			Return False
		End Try
	End Function

#End Region

	' Backend pallet calculate
	Public ReadOnly Property HasInwardsProduct() As Boolean
		Get
			' Any exception while reading the packs, such as an unset ID or a DBNull
			' InwardsProduct value that CBool cannot convert, makes the property return False.
			Try
				' Test current instore packs 
				Dim resultPacks As DataTable = GetPalletPacks(CInt(ID), False, "", Nothing)
				' GetPalletPacks is called with False, and an empty result is treated as having no
				' inwards product.
				If resultPacks.Rows.Count = 0 Then
					Return False
				End If

				' Test whether any pack holds inwards product
				If resultPacks.AsEnumerable.Where(Function(row) CBool(row("InwardsProduct"))).Count = 0 Then
					' True as soon as at least one returned pack row has InwardsProduct set.
					Return False
				Else
					Return True
				End If
			Catch ex As Exception
				Return False
			End Try
		End Get
	End Property

	''' <summary>
	''' Derives the pallet's markets from its packs and rewrites all PalletMarket rows for the
	''' pallet. Derived rows are saved with UserDefined 0, and existing user-defined rows are
	''' deleted and re-saved unchanged.
	''' </summary>
	Public Function CalculatePalletMarkets(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction) As IMethodResult
		Dim palletPacks As List(Of Pack) = Me.Packs
		' A pallet with no packs keeps no markets; a failed delete here is thrown to the caller
		' instead of being returned as a Failure result, because it sits outside the Try.
		If palletPacks.Count = 0 Then
			Dim result = DeletePalletMarketsForPallet(sysArgs, tran, CInt(Me.ID))
			If result.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New Exception(String.Format("Error deleting existing markets for pallet {0}: {1}", _
				Me.LookupField, result.ErrorMessage))
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

		Try

			' Distinct batch, packrun and QC lot ids are collected once, so packs that share a
			' batch or lot trigger only one lookup each.
			Dim packBatchIds As List(Of Integer) = palletPacks.Select(Function(p) p.BatchId).Distinct.ToList
			Dim packGrowerIds As List(Of Integer) = (From p In palletPacks Select p.PackJob.PackrunId).Distinct.ToList
			Dim packQcIds As List(Of Integer) = (From p In palletPacks Select p.PackrunQcLotId).Distinct.ToList
			' Get through the Batch - Grower - Market relationship 
			Dim fArgs As IFilterArguments = New BatchMarket.FilterArguments
			fArgs.FilterParameters.Add(New FilterParameter("[dbo].[BatchMarket]", "BatchId", DbType.Int32, packBatchIds, "="))
			Dim packBatchMarketIds As New List(Of Integer)
			' Market ids are added from every BatchMarket row matching the packs' batch ids and
			' may repeat until the Union below.
			packBatchMarketIds.AddRange((New BatchMarket(mSysArgs, tran)).ListAsBatchMarkets(fArgs).Select(Function(bm) bm.MarketId))

			' Get through the QC - Grower - Market relationship 
			Dim packRunQcMarketIds As New List(Of Integer)
			For Each packrunid In packGrowerIds
				Dim packrunQcLotObj As New PackrunQcLot(sysArgs, tran)
				Dim filterArgs As New PackrunQcLot.FilterArguments()
				filterArgs.PackrunId("=") = packrunid
				filterArgs.Ids("=") = packQcIds
				Dim qcLotTable As DataTable = packrunQcLotObj.ListAsDataTable(filterArgs)
				For Each qcLotRow As DataRow In qcLotTable.Rows
					' For each QC lot of the packrun that belongs to one of the packs' lots, the
					' lot's markets are read as of the current time.
					packRunQcMarketIds.AddRange((New PackrunQcLotMarket(sysArgs, tran)).ListAsPackrunQcLotMarketsByPackrunQcLotId(qcLotRow.NzInt("PackRunQCLotId"), Now).Select(Function(s) s.MarketId))
				Next
			Next

			' Combine the markets and ensure they are distinct
			Dim allMarkets As IEnumerable(Of Integer) = packBatchMarketIds.Union(packRunQcMarketIds)

			' Now get any USER DEFINED pallet markets. These are to be retained
			Dim filterPallet As New PalletMarket.FilterArguments
			' Only rows with a non-zero UserDefined flag are loaded; these survive the delete
			' below because they are re-saved after the derived markets.
			filterPallet.UserDefined("<>") = 0
			filterPallet.PalletId("=") = CInt(Me.ID)
			Dim userDefinedMarkets = (New PalletMarket(mSysArgs, tran)).ListAsPalletMarkets(filterPallet)

			' Derived markets that already exist as user-defined rows are dropped so they are not
			' saved twice. For example, batch markets {1,2} and QC markets {2,3} union to {1,2,3};
			' with user-defined {3} this leaves {1,2}. ToList evaluates the filter before the
			' delete runs.
			allMarkets = allMarkets.Where(Function(mId) userDefinedMarkets.Select(Function(pm) pm.MarketId) _
			.Contains(mId) = False).ToList

			' Remove any pallet markets that currently exist 
			Dim res = DeletePalletMarketsForPallet(sysArgs, tran, CInt(Me.ID))
			' The delete removes every market row for the pallet, including user-defined ones,
			' which the second loop writes back.
			If res.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New Exception(String.Format("Error deleting existing markets for pallet {0}: {1}", _
				Me.LookupField, res.ErrorMessage))
			End If

			' Add the new markets 
			Dim palletMarketObj As New PalletMarket(sysArgs, tran)
			' One PalletMarket object is reused, with AddNew starting a fresh record before each
			' save.
			For Each marketId In allMarkets
				palletMarketObj.AddNew()
				palletMarketObj.PalletId = CInt(Me.ID)
				palletMarketObj.MarketId = marketId
				palletMarketObj.UserDefined = 0
				res = palletMarketObj.SaveRecord()
				If res.Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New Exception(String.Format("Error saving markets for pallet {0}: {1}", _
					Me.LookupField, res.ErrorMessage))
				End If
			Next

			' Save the user defined markets. This deals with the retain user document settings
			For Each market In userDefinedMarkets
				' User-defined rows are re-saved with their own pallet id and UserDefined value,
				' so the user's settings are kept across recalculation.
				palletMarketObj.AddNew()
				palletMarketObj.PalletId = market.PalletId
				palletMarketObj.MarketId = market.MarketId
				palletMarketObj.UserDefined = market.UserDefined
				res = palletMarketObj.SaveRecord()
				If res.Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New Exception(String.Format("Error saving markets for pallet {0}: {1}", _
					Me.LookupField, res.ErrorMessage))
				End If
			Next

			palletMarketObj = Nothing

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' Errors inside the Try, including failed deletes and saves, are returned as a Failure
			' result carrying the exception message rather than thrown.
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
		End Try

	End Function

End Class
