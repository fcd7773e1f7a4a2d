' Helpers that change packs and pallets inside a database transaction: bulk weight adjustments,
' resetting pack status after undespatch, allocating whole or partial pallets to a despatch and
' reversing that, and creating receipted pallets and packs from imported rows. Most methods take
' the system arguments and a DbTransaction and hand both to every business object they build, so
' their writes join the caller's transaction. The overloads without a transaction run the
' transactional overload through Util.WrapActionInTransaction. Partial allocation copies a pallet,
' moves some packs onto the copy and allocates it; partial unallocation unallocates packs, moves
' them back and deletes the emptied despatch pallets. Receipting groups rows by product and
' supplier module, resolves or creates planting and batch records, creates pack rows, moves them
' onto the pallet and receipts that pallet to the destination facility.
Imports DorleZa.Interfaces
Imports System.Threading
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports DorleZa.BusinessObjects.MethodResultExtensions

Public Class InventoryHelper
	''' <summary>
	''' Callback that receives a message listing pallets whose marketer differs from the order's;
	''' returning True lets the allocation continue, and returning False stops it.
	''' </summary>
	Public Delegate Function VerifyPalletMarketsDelegate(ByVal errorMessage As String) As Boolean
	''' <summary>
	''' Verify that any allocated products comply with the allocation rules for the Order
	''' </summary>
	Public Delegate Function VerifyOverallocationDelegate(ByVal validator As IOrderPalletValidator, ByVal errors As String) As Boolean

	''' <summary>
	''' Input for UpdatePacks: every pack in PackIds receives the same NewWeight.
	''' </summary>
	Public Class UpdatePackOptions
		Public Property PackIds As List(Of Integer)
		Public Property NewWeight As Decimal
	End Class

	''' <summary>
	''' Creates one inventory adjustment header, then, for each batch of up to 2000 ids, reads each
	''' pack's number, pallet and status, queues one TransPack row per pack with the new weight, and
	''' bulk-updates Pack.Weight. After all batches the queued rows are inserted in one bulk insert,
	''' and the lines of every pallet that holds an affected pack are recalculated. Failures surface
	''' as exceptions through ThrowIfError, so Success is only returned when nothing threw.
	''' </summary>
	Public Shared Function UpdatePacks(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal options As UpdatePackOptions,
								 Optional cancellationToken As CancellationToken? = Nothing) As IMethodResult
		' Cancellation is checked here and again per batch, so a cancel after the first batch
		' leaves earlier weight updates already executed in the caller's transaction.
		cancellationToken?.ThrowIfCancellationRequested()

		Dim transMan As New TransactionManager(sysArgs, dbTrans)
		transMan.UseBulkMethods = Registry.AppReg(sysArgs, dbTrans).UseBulkMethods

		' The timer is stopped and written in Finally, so the elapsed time is logged even when an
		' exception escapes.
		Dim sw As New Stopwatch : sw.Start()
		Try

			Dim packsFields() As String = {"PackID", "PackNumber", "PalletID", "PackStatusID"}
			Dim affectedPalletIds As New List(Of Integer)

			' The header is saved before the loop because every queued TransPack row carries
			' hdr.ID.
			Dim hdr = transMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.InventoryAdjustment)
			hdr.SaveRecord().ThrowIfError()

			Dim bulkInsert As New BulkInsertHelper(sysArgs, dbTrans)
			bulkInsert.Add(New TransPack)
			' Batching bounds each id filter and bulk update; 4500 ids run as batches of 2000,
			' 2000 and 500.
			For Each batch In options.PackIds.InBatches(2000)
				cancellationToken?.ThrowIfCancellationRequested()

				Dim pFilt As New Pack.FilterArguments
				pFilt.Clear()
				pFilt.Ids("=") = batch.ToList
				Dim pacDt As DataTable = New Pack(sysArgs, dbTrans).FetchListWithProperties(pFilt, packsFields)

				' Only pallet ids above zero are kept, so packs with no pallet are skipped; ids
				' are made distinct per batch here and across batches at the recalculation.
				affectedPalletIds.AddRange(pacDt.AsEnumerable().Where(Function(dr) dr.NzInt("PalletID") > 0).Select(Function(dr) dr.NzInt("PalletID")).Distinct)

				' The key lets Rows.Find locate each pack by PackID; every id in PackIds must
				' match a fetched pack, because dr is used without a check.
				pacDt.PrimaryKey = {pacDt.Columns("PackID")}

				For Each kvp In batch
					Dim dr = pacDt.Rows.Find(kvp)

					' The transaction row records the pack's current number, pallet and status
					' alongside the new weight.
					bulkInsert.AddRow(New TransPack(sysArgs, dbTrans) With {.TransHeaderId = hdr.ID, .TransTypeId = hdr.TransTypeId, .PackId = kvp,
														.LookupField = dr("PackNumber"), .Weight = options.NewWeight, .PalletId = dr("PalletID"),
														.PackStatusId = dr("PackStatusID")})
				Next
				Dim pack As New Pack(sysArgs, dbTrans)
				Dim updateFields() = {New BulkUpdateField("Weight", options.NewWeight)}
				pack.BulkUpdateFields(batch.ToList, True, updateFields).ThrowIfError()

			Next

			' The inserts run only after every batch's weight update has executed.
			bulkInsert.PerformBulkInsert().ThrowIfError()

			If affectedPalletIds.Count > 0 Then
				Dim pallet As New Pallet(sysArgs, dbTrans)
				' Pallet lines are recalculated after the weight changes so they reflect the new
				' pack weights.
				pallet.RecalculatePalletLines(affectedPalletIds.Distinct.ToList()).ThrowIfError()
			End If
		Finally
			sw.Stop()
			Console.WriteLine($"Completed pack adjustments in {sw.Elapsed}")
		End Try


		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' For each batch of 1500 ids, runs one UPDATE that sets a pack to AllocatedForDespatch when it
	''' has a DespatchAllocatePack row and to Instore otherwise. Any exception is returned as a
	''' MethodResult; batches that already ran stay executed in the transaction.
	''' </summary>
	Public Shared Function SetPackStatusOnUndespatch(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal packIds As List(Of Integer)) As IMethodResult
		Try
			For Each batch In packIds.InBatches(1500)
				Dim sql As String = $"
                    UPDATE p 
                    SET p.PackStatusId = (
                    CASE
	                    WHEN DespatchAllocatePack.PackId IS NOT NULL THEN {CInt(PackStatus.PackStatusIndex.AllocatedForDespatch)}
	                    ELSE {CInt(PackStatus.PackStatusIndex.Instore)}
	                END)
                    FROM Pack p
                    LEFT OUTER JOIN DespatchAllocatePack ON DespatchAllocatePack.PackId = p.PackId AND DespatchAllocatePack.DeletedDate > GETDATE()
                "
				Dim argList As New FilterArguments
				' The filter uses alias p, matching the Pack alias in the UPDATE, and limits it to
				' this batch's ids through an IN list.
				argList.FilterParameters.Add(New FilterParameter("p", "PackID", DbType.Int32, batch.ToList, "IN"))

				' Only allocation rows whose DeletedDate is later than the server's current time
				' are joined above.
				Dim sqlWhere As String = Data.CreateWhereFromArrayList(argList)
				' The WHERE text built from argList is given to CreateCommand together with the
				' SQL and the same parameters.
				Using cmd As DbCommand = Data.CreateCommand(sysArgs, dbTrans, argList, sql, sqlWhere)
					Data.ExecuteNonQuery(sysArgs, dbTrans, cmd)
				End Using
			Next


		Catch ex As Exception
			Return New MethodResult(ex)
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Sets one status on all given pallets in a single bulk update and returns that update's
	''' result unchanged.
	''' </summary>
	Public Shared Function SetPalletStatus(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal palletIds As List(Of Integer),
	   ByVal newStatusId As PalletStatus.PalletStatusIndex) As IMethodResult
		Dim updateField As New BulkUpdateField("PalletStatusId", newStatusId)
		Return New Pallet(sysArgs, dbTrans).BulkUpdateFields(palletIds, True, {updateField})
	End Function

	''' <summary>
	''' Allocates (or, with unallocate, unallocates) the pallets to the despatch through
	''' Pallet.AllocatePallets, choosing the AllocatePallet or UnAllocatePallet transaction type. An
	''' empty id list returns Unsuccessful before anything is touched. The Pallet here is built from
	''' sysArgs alone and no DbTransaction is passed to it.
	''' </summary>
	Public Shared Function AllocatePalletsToDespatch(ByVal sysArgs As ISystemArguments, ByVal despatch As Despatch,
										  ByVal palletIds As IEnumerable(Of Integer), ByVal validator As IOrderPalletValidator,
									   Optional unallocate As Boolean = False, Optional ByVal verifyPalletMarketsDelegate As VerifyPalletMarketsDelegate = Nothing) As IMethodResult

		If palletIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)

		Try
			Dim pallet As New Pallet(sysArgs)
			Dim errorMessage As String = String.Empty
			Dim transactionId = If(unallocate = True, DorleZaConstants.TransTypeIndex.UnAllocatePallet,
								  DorleZaConstants.TransTypeIndex.AllocatePallet)

			' The market check runs only when allocating and only when a delegate is supplied; if
			' the delegate declines, Unsuccessful is returned before any allocation.
			If unallocate = False AndAlso verifyPalletMarketsDelegate IsNot Nothing AndAlso VerifyPalletMarkets(sysArgs, despatch.Order.MarketerId, palletIds, verifyPalletMarketsDelegate) = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
			End If

			' A False result throws with the returned message, which the Catch below turns into a
			' failed MethodResult.
			If pallet.AllocatePallets(errorMessage, palletIds, despatch.ID, transactionId, 0, validator) = False Then
				Throw New ApplicationException(errorMessage)
			End If

		Catch ex As Exception
			Return New MethodResult(ex)
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Each tuple is (source pallet id, number of packs to split off); this overload opens a
	''' transaction and calls the transactional overload.
	''' </summary>
	Public Shared Function AllocatePartPalletToDespatch(ByVal sysArgs As ISystemArguments, ByVal despatch As Despatch,
												 ByVal palletQuantities As IEnumerable(Of Tuple(Of Integer, Integer)),
												 Optional ByVal verifyPalletMarketsDelegate As VerifyPalletMarketsDelegate = Nothing) As IMethodResult

		Return Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx) AllocatePartPalletToDespatch(sysArgs, despatch, palletQuantities, tx, verifyPalletMarketsDelegate))
	End Function

	''' <summary>
	''' For each (pallet, quantity) pair, creates a blank pallet copying the source's type, facility
	''' and alternate number, moves the first quantity packs onto it and registers it with an order
	''' validator in ReceiptingPartialPallet mode; all new pallets are then allocated to the
	''' despatch in one call. Example: (101, 5) and (102, 3) yield two new pallets holding 5 and 3
	''' packs. Only MethodResultException is caught; other exceptions reach the caller.
	''' </summary>
	Public Shared Function AllocatePartPalletToDespatch(ByVal sysArgs As ISystemArguments, ByVal despatch As Despatch,
												 ByVal palletQuantities As IEnumerable(Of Tuple(Of Integer, Integer)),
												 ByVal tran As DbTransaction, Optional ByVal verifyPalletMarketsDelegate As VerifyPalletMarketsDelegate = Nothing) As IMethodResult

		Try
			'Get list of pallet ids
			Dim palletIds As New List(Of Integer)
			palletQuantities.ToList().ForEach(Sub(t) palletIds.Add(t.Item1))
			Dim errorMessage As String = String.Empty

			' The marketer check looks at the source pallets, before any new pallet exists.
			If verifyPalletMarketsDelegate IsNot Nothing AndAlso VerifyPalletMarkets(sysArgs, despatch.Order.MarketerId, palletIds, verifyPalletMarketsDelegate) = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
			End If

			'Create empty pallets for each selected quantity
			Dim newPalletIds As New Dictionary(Of Integer, Integer)
			Dim orderValidator As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(sysArgs)
			' The validator is initialised for this order and despatch before any pallet is
			' registered with it.
			orderValidator.Init(New OrderAllocationOptions(sysArgs, tran, despatch.OrderId, despatch.ID, OrderAllocationMode.ReceiptingPartialPallet))

			For Each selection In palletQuantities
				Dim currentPalletId = selection.Item1
				Dim quantity = selection.Item2

				' Failure here throws MethodResultException, which the Catch at the end returns as
				' the result.
				Dim newPalletId = CreatePalletFromExistingPallet(sysArgs, tran, currentPalletId)
				Dim moveResult = MovePacksToNewPallet(sysArgs, tran, currentPalletId, newPalletId, quantity)
				' Returning here does not undo pallets created or packs moved for earlier
				' selections.
				If moveResult.IsSuccessful = False Then Return moveResult
				orderValidator.AllocatePallet(newPalletId)
				newPalletIds.Add(newPalletId, currentPalletId)
			Next

			errorMessage = String.Empty
			Dim newPallet As New Pallet(sysArgs, tran)
			' This overload takes the map of new pallet id to source pallet id and runs in the
			' given transaction.
			If (newPallet.AllocatePallets(errorMessage, newPalletIds, despatch.ID, DorleZaConstants.TransTypeIndex.AllocatePallet, 0, orderValidator, tran)) = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.OperationError, errorMessage)
			End If

		Catch ex As MethodResultException
			Return ex.MethodResult
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Opens a transaction and calls the transactional overload.
	''' </summary>
	Public Shared Function UnAllocatePartPalletsFromDespatch(ByVal sysArgs As ISystemArguments, ByVal selectedPalletPacks As DataTable, ByVal despatch As Despatch) As IMethodResult
		Return Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx) UnAllocatePartPalletsFromDespatch(sysArgs, selectedPalletPacks, despatch, tx))
	End Function

	''' <summary>
	''' Expects rows with PalletId, AllocatedPalletId, Pallet, Pack and PackId. Rows whose PalletId
	''' equals AllocatedPalletId are whole pallets and are unallocated as pallets; the remaining
	''' rows are grouped by source pallet, their packs unallocated from each despatch pallet and
	''' moved back to the source pallet under a DeletePallet header, and each despatch pallet
	''' touched is then re-statused and deleted. Any exception becomes a failed MethodResult.
	''' </summary>
	Public Shared Function UnAllocatePartPalletsFromDespatch(ByVal sysArgs As ISystemArguments, ByVal selectedPalletPacks As DataTable, ByVal despatch As Despatch, ByVal trans As DbTransaction) As IMethodResult
		Dim newTrans As TransHeader = Nothing
		Dim transMan As TransactionManager = Nothing
		Try
			Dim errorMessage As String = String.Empty
			newTrans = New TransHeader(sysArgs, trans)
			transMan = New TransactionManager(sysArgs, trans) With {.UseBulkMethods = True}

			' Unallocate pallets - these pallets are fully picked
			Dim palletsToUnallocate = ( _
					From dr In selectedPalletPacks.AsEnumerable() _
					Where dr.NzInt("PalletId") = dr.NzInt("AllocatedPalletId") _
					Select dr.NzInt("PalletId")
				)
			' palletsToUnallocate is a deferred query, so Count and the later call each enumerate
			' the DataTable again.
			If palletsToUnallocate.Count > 0 Then

				' No validator is passed and unallocate is True, so the marketer check is skipped.
				Dim unallocResult = AllocatePalletsToDespatch(sysArgs, despatch, palletsToUnallocate, Nothing, True)
				If unallocResult.Result <> IMethodResult.MethodResultStatus.Success Then
					Return unallocResult
				End If
			End If

			' Collects each despatch pallet that had packs removed; these are the pallets deleted
			' at the end.
			Dim allocatedPalletIds As New List(Of Integer)
			' The rest of the pallets contain a mix of picked and un-picked cases. 
			' Remove the picked cases from the pallets and re-pack them onto new pallets

			For Each grPal In
				  From dr In selectedPalletPacks.AsEnumerable() 
				 Where dr.NzInt("PalletId") <> dr.NzInt("AllocatedPalletId")
			Group By palName = dr.NzStr("Pallet") Into gr = Group

				' Setup the selected despatch packs for unallocation from the receipted Pallet
				Dim packsToUnallocate As New Dictionary(Of Integer, String)
				' Pack numbers are gathered across all despatch pallets of one source pallet, so
				' that source pallet gets a single move.
				Dim reallocatedPackNumbers As New List(Of String)
				For Each grAlloc In
					From gr In grPal.gr 
					Group By AllocatedPalletId = gr.NzInt("AllocatedPalletId") Into pg=Group
					' The inner grouping is by despatch pallet so each UnallocatePacks call
					' concerns one despatch pallet.
					Dim palletId = grAlloc.AllocatedPalletId
					allocatedPalletIds.Add(palletId)

					' Unallocate the selected pallets' packs from the despatch pallet
					packsToUnallocate = grAlloc.pg.Select(Function(dr) New With {Key .PackNumber = dr.NzStr("Pack"), Key .PackId = dr.NzInt("PackId")}).ToDictionary(Function(x) x.PackId, Function(y) y.PackNumber)
					Dim pallet As New Pallet(sysArgs)
					' packsToUnallocate maps PackId to pack number; ToDictionary throws if one
					' group repeats a PackId.
					If pallet.UnallocatePacks(packsToUnallocate, palletId, despatch.ID, trans, errorMessage) = False Then
						Throw New ApplicationException(errorMessage)
					End If

					reallocatedPackNumbers.AddRange(packsToUnallocate.Values)
				Next

				' Move remaining allocated and unallocated packs from the allocated pallet to a new pallet
				newTrans = transMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.DeletePallet)

				Dim newPallet As New Pallet(sysArgs, trans)
				' The packs go back onto the pallet named in the Pallet column of the group.
				If (newPallet.MovePacksToPallet(grPal.palName, reallocatedPackNumbers, errorMessage, trans, newTrans)) = False Then
					Throw New ApplicationException(errorMessage)
				End If

			    Dim managerProcessObjects As TransactionManagerProcessObjects = New TransactionManagerProcessObjects(sysArgs, trans, newTrans)
			    ' Each source pallet's DeletePallet header is processed inside the loop, before
			    ' the next group starts.
			    transMan.Process(managerProcessObjects)

			Next

			' Now delete the pallets that were fully picked if they're empty
			Dim palletToDelete As New Pallet(sysArgs, trans)

			' Each despatch pallet is reopened, given Packed or Instore status according to
			' PalletsCreatedInPackedStatus and saved before DeletePallet is called; either failure
			' throws.
			For Each palId In allocatedPalletIds
				palletToDelete.OpenRecord(palId)
				palletToDelete.PalletStatusId = If(Registry.AppReg(sysArgs).PalletsCreatedInPackedStatus, PalletStatus.PalletStatusIndex.Packed, PalletStatus.PalletStatusIndex.Instore)
				If palletToDelete.SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New Exception("Unable to set status to packed, Pallet has not been deleted")
				End If
				If palletToDelete.DeletePallet(palId, errorMessage, False, trans) = False Then
					Throw New Exception(errorMessage)
				End If
			Next
			palletToDelete = Nothing


		Catch ex As Exception
			Return New MethodResult(ex)
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' True when any DespatchAllocatePallet record has this pallet id; the filter is on PalletId
	''' alone.
	''' </summary>
	Public Shared Function IsPalletAllocated(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal palletId As Integer) As Boolean
		Dim t As New DespatchAllocatePallet(sysArgs, dbTrans)
		Dim f As New DespatchAllocatePallet.FilterArguments
		f.PalletId("=") = palletId
		Return t.RecordExists(f)
	End Function

	''' <summary>
	'''     Create a new, blank pallet which has exactly the same properties as the one with the specified ID
	''' </summary>
	Public Shared Function CreatePalletFromExistingPallet(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction,
												   ByVal palletId As Integer) As Integer
		' Only the type, facility and alternate number are loaded from the source pallet and
		' passed to CreateNewPallet; failure throws MethodResultException, which
		' AllocatePartPalletToDespatch catches and returns.
		Dim pallet As New Pallet(sysArgs, tran)

		With pallet
			Dim f As New Pallet.FilterArguments
			f.Id("=") = palletId
			.OpenRecordWithProperties(f, {"PalletTypeId", "FacilityId", "AlternatePalletNumber"})

			' Create empty pallet
			Dim errorMessage As String = String.Empty
			Dim newPalletId = 0
			If pallet.CreateNewPallet(.PalletTypeId, errorMessage, newPalletId, , , tran, .FacilityId, "", "", , .AlternatePalletNumber, -1) = False Then
				Throw New MethodResultException(New MethodResult(IMethodResult.MethodResultStatus.OperationError, errorMessage))
			End If

			Return newPalletId
		End With

	End Function

	''' <summary>
	'''     Move the first few packs from the old pallet into the new pallet
	''' </summary>
	Public Shared Function MovePacksToNewPallet(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, ByVal oldPalletId As Integer,
										 ByVal newPalletId As Integer, ByVal quantity As Integer) As IMethodResult
		' Opens the new pallet for its lookup value, lists pack numbers on the old pallet,
		' requires at least quantity of them and moves the first quantity by number. Example:
		' eight packs and quantity 5 moves the first five listed; quantity 10 returns
		' OperationError. No sort is applied, so "first" is the order the query returns.
		Dim currentPallet As New Pallet(sysArgs, tran)

		With currentPallet
			Dim palF As New Pallet.FilterArguments
			palF.Id("=") = newPalletId
			' currentPallet holds the new pallet's record, so .LookupField in the move below
			' identifies the target pallet.
			.OpenRecordWithProperties(palF, {"PalletNumber"})

			' Get a list of the first few packs
			Dim paQ = BuildQuery(New Pack(sysArgs, tran)).Select(Of Pack)({"PackNumber"})
			Dim sb As String = String.Empty
			Dim packF As New Pack.FilterArguments
			packF.PalletId("=") = oldPalletId
			Dim existingPackList = paQ.ExecuteToList(Of String)(sb, packF)

			' Too few packs returns an OperationError result rather than throwing.
			If existingPackList.Count < quantity Then
				Return _
					New MethodResult(IMethodResult.MethodResultStatus.OperationError,
									 $"Pallet ID {oldPalletId} contains {existingPackList.Count} which is less than the selected quantity. Unable to move packs to new pallet.")
			End If

			Dim selectedPacks = existingPackList.Take(quantity).ToList()

			' Allocate the packs to the new pallet
			Dim moveResult As String = String.Empty
			If currentPallet.MovePacksToPallet(.LookupField, selectedPacks, moveResult, tran) = False Then
				Return _
					New MethodResult(IMethodResult.MethodResultStatus.OperationError, moveResult)
			End If
		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Resolves the pallet type by code, creates a pallet linked to the receipt with the given
	''' number, reopens it, sets FullPalletNumber and clears FacilityId before saving. Errors throw
	''' ApplicationException; the saved, open Pallet object is returned.
	''' </summary>
	Public Shared Function CreateReceiptedPalletUsingExistingPalletNumber(ByVal sysArgs As ISystemArguments, ByVal receipt As InwardsReceipt, ByVal palletNumber As String,
															 ByVal palletTypeCode As String, _
															 Optional ByVal tran As DbTransaction = Nothing) As Pallet
		Dim methodResult As IMethodResult
		Dim errMsg As String = String.Empty
		Dim newPalletId As Integer
		Dim palletType As New PalletType(sysArgs, tran)

		Dim pallet As New Pallet(sysArgs, tran)

		' Create empty pallet for this product
		methodResult = palletType.OpenRecordByPalletTypeCode(palletTypeCode)
		If methodResult.Result <> IMethodResult.MethodResultStatus.Success _
		 Then _
			Throw New ApplicationException(
				$"Unable to open Pallet Type record with code {palletTypeCode}: {methodResult.ErrorMessage}")
		If pallet.CreateNewPallet(palletType.ID, errMsg, newPalletId, , receipt.ID, tran, receipt.DestinationFacilityId, "", palletNumber) = False _
		 Then _
			Throw New ApplicationException(errMsg)

		With pallet
			' Open new pallet
			methodResult = .OpenRecord(newPalletId)
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success _
			 Then _
				Throw New ApplicationException("Unable to open pallet record: " & methodResult.ErrorMessage)
			Try
				' Set the pallet number to the SSCC code of the new empty pallet
				' Calling calc full pallet number again may create a new number as the pallet may already have one (but the number may not have been deleted) E.G linked to RMA
				.FullPalletNumber = .CalculatePalletNumber(.LookupField, tran)
			Catch ex As Exception
				' If the calculation throws, the pallet's lookup value is used as the full number
				' instead.
				.FullPalletNumber = .LookupField
			End Try
			' A facility is assigned later by ReceiptPalletToFacility at the end of
			' CreateReceiptedPacksForPallet.
			.FacilityId = -1
			methodResult = .SaveRecord()
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then _
				Throw New ApplicationException("Unable to update pallet number: " & methodResult.ErrorMessage)
		End With

		Return pallet
	End Function

	''' <summary>
	''' Groups rows by ProductCode, then by SupplierModuleCode. Per product it derives a per-pack
	''' weight; per supplier group it resolves planting and batch, creates pack rows under a
	''' SortPack header and processes them. All pack numbers are then moved onto the pallet under a
	''' DeletePallet header and the pallet is receipted to the destination facility. Most failures
	''' return OperationError, but exceptions from the planting, batch and season lookups are
	''' outside any Try and propagate.
	''' </summary>
	Public Shared Function CreateReceiptedPacksForPallet(ByVal sysArgs As ISystemArguments, ByVal receipt As InwardsReceipt,
													   ByVal pallet As Pallet, ByVal rows As IEnumerable(Of DataRow),
													   Optional ByVal tran As DbTransaction = Nothing) As IMethodResult
		Dim errorMessage As String = String.Empty

		Dim packs As New Pack(sysArgs, tran)
		Dim product As New Product(sysArgs, tran)
		Dim packsToPallet As New List(Of String)
		For Each grProd In From r In rows Group By ProductCode = r.NzStr("ProductCode") Into pGroup = Group
			Dim methodResult = product.OpenRecordByProductCode(grProd.ProductCode)
			If methodResult.IsSuccessful = False Then
				Return _
					methodResult.WithFormat("Unable to open product record for code {0}: {1}", grProd.ProductCode,
											methodResult.ErrorMessage)
			End If

			' Maintains backwards compatibility. There can only be one Product with a given code. 
			'Also all the Suppliers who supplied it would have used the same packer 
			' so the packag/product/handlingunit/weight combinations must be identical.
			Dim grossweight As Decimal
			If _
				product.Produce.RequiresInwardsWeights _
				Then
				Dim productToPalletType =
					product.ProductToPalletTypes.FirstOrDefault(
						Function(x) x.PalletType.PalletTypeCode = pallet.PalletType.PalletTypeCode)
				If productToPalletType Is Nothing Then
					Return _
						New MethodResult(IMethodResult.MethodResultStatus.OperationError,
										 $"Unable to find a Product to Pallet Type record for Product {grProd.ProductCode} and Pallet Type {pallet.PalletType.PalletTypeCode}")
				End If
				' Example: pallet tare 20, 50 units per pallet, handling unit tare 0.5 gives a
				' minimum of 20 + 50 × 0.5 = 45.
				Dim minimumPalletWeight =
					pallet.PalletType.TareWeight + _
					(productToPalletType.UnitsPerPallet*product.HandlingUnit.TareWeight)

				If (productToPalletType.GrossWeight < minimumPalletWeight) _
					Then _
					Return _
					New MethodResult(IMethodResult.MethodResultStatus.OperationError,
					"The entered pallet weight " & productToPalletType.GrossWeight &
					" can not be smaller than the total tare weight " & minimumPalletWeight & ".")

				' Now work out what the package net weight is
				grossweight =
					(productToPalletType.GrossWeight - pallet.PalletType.TareWeight) -
					(productToPalletType.UnitsPerPallet*product.HandlingUnit.TareWeight)
				grossweight = grossweight/productToPalletType.UnitsPerPallet
			Else
				' Products not needing inwards weights use the product's own weight for every
				' pack.
				grossweight = product.Weight
			End If

			For Each grSupp In
				From r In grProd.pGroup
				Group By SupplierModuleCode = r.NzStr("SupplierModuleCode") Into pGroup = Group
				' The first row of a supplier group supplies the planting, season, batch and date
				' values for the whole group; differing values in later rows are not used.
				Dim row = grSupp.pGroup.First
				' Create PlantingID and batchID
				Dim countPackNums = grSupp.pGroup.Count()

				Dim startDate = row.Nz("PlantingStartDate", EmptyDateValue)
				Dim endDate = row.Nz("PlantingEndDate", EmptyDateValue)
				Dim batchHarvestDate = row.Nz("BatchHarvestDate", EmptyDateValue)
				Dim seasonId = Util.GetBusinessObjectId(Of Season)("SeasonCode",
				                                                                   row.NzStr("PlantingSeasonCode"), False)
				' An unknown or blank season code falls back to the registry default season.
				If seasonId <= 0 Then
					seasonId = Registry.AppReg(sysArgs, tran).DefaultSeasonId
				End If
				Dim plantingId As Integer = GetPlantingId(sysArgs, receipt.SupplierId, grSupp.SupplierModuleCode,
				                                          row.NzStr("PlantingCode"), product, tran,
				                                          startDate, endDate, batchHarvestDate, seasonId)
				Dim batchId As Integer = GetBatchId(sysArgs, row.NzStr("BatchCode"), plantingId,
				                                    receipt.DestinationFacility.PackerId, tran, batchHarvestDate)
                ' Duplicate pack numbers within the group produce only one pack.
                Dim supplierPacks = (
                                    From gr In grSupp.pGroup 
                                    Select gr.NzStr("PackNumber") 
                                    Distinct).ToList()
                ' Pack numbers accumulate over all groups for the single move onto the pallet
                ' after the loops.
                packsToPallet.AddRange(supplierPacks)

                Try
                    ' Create all the packs
                    Dim transMan = New TransactionManager(sysArgs, tran) With {.UseBulkMethods = Registry.AppReg(sysArgs, tran).UseBulkMethods}
                    ' Each supplier group gets its own SortPack header, processed before the next
                    ' group.
                    Dim recHeader = transMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.SortPack)

                    ' CreateReceiptedPackHeaders is an iterator, so each TransPack is built as
                    ' this loop pulls it; countPackNums only matters if supplierPacks is empty,
                    ' when numbers are generated instead.
                    For Each newPack In CreateReceiptedPackHeaders(sysArgs, tran, recHeader,
                                                                    supplierPacks, countPackNums,
                                                                    grossweight, product.ID, Now, plantingId, batchId,
                                                                    facilityId:=receipt.DestinationFacilityId,
                                                                    harvestDate:=batchHarvestDate)

                        Dim foundRows = grSupp.pGroup.Where(Function(gr) gr.NzStr("PackNumber") = newPack.LookupField)
                        Dim dr = foundRows.FirstOrDefault()

                        ' Dates from the row override the computed ones only when the row holds a
                        ' value; otherwise Nz keeps the pack's default.
                        newPack.PackedOnDate = dr.Nz("PackedOnDate", newPack.PackedOnDate)
                        newPack.BestBeforeDate = dr.Nz("BestBeforeDate", newPack.BestBeforeDate)
                        newPack.DisplayUntilDate = dr.Nz("DisplayUntilDate", newPack.DisplayUntilDate)
                        newPack.HarvestDate = dr.Nz("PackHarvestDate", newPack.HarvestDate)
                        ' A positive row weight replaces the per-pack weight derived above.
                        If (dr.NzDec("Weight") > 0) Then
                            newPack.Weight = dr.NzDec("Weight")
                        End If
                    Next
                    ' Processing happens after every pack has been yielded and adjusted, so the
                    ' adjusted values are what is written.
                    transMan.Process(New TransactionManagerProcessObjects(sysArgs, tran, recHeader))
                Catch ex As Exception
                    Return _
                        New MethodResult(IMethodResult.MethodResultStatus.OperationError,
                                         $"Unable to create pack records for pallet {pallet.LookupField} with product {grProd.ProductCode} and supplier module {grSupp.SupplierModuleCode}: {ex.Message}")
                End Try
            Next
        Next

		' Receipt the pack(tagets) onto the pallet
		Dim transactionManager = New TransactionManager(sysArgs, tran) With {.UseBulkMethods = True}
		Dim transactionHeader As TransHeader
		transactionHeader = transactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.DeletePallet)
		If _
			pallet.MovePacksToPallet(pallet.LookupField, packsToPallet, errorMessage, tran, transactionHeader, True, False,
									 DorleZaConstants.TransTypeIndex.SortPack, False, True, False, True) = _
			False _
			Then _
			Return _
				New MethodResult(IMethodResult.MethodResultStatus.OperationError, errorMessage)
		' The list is cleared once the move has succeeded.
		packsToPallet.Clear()

		Dim managerProcessObjects = New TransactionManagerProcessObjects(sysArgs, tran, transactionHeader)
		transactionManager.Process(managerProcessObjects)

		' Transfer the pallet to the relevant facility, so that it can be sold and attached to orders
		' using existing stock management processes.
		With New InwardsReceipt(sysArgs, tran)
			' Only this pallet is receipted, to the receipt's destination facility.
			If Not .ReceiptPalletToFacility({pallet.LookupField}.ToList, receipt.DestinationFacilityId, receipt.ID, _
			                                errorMessage, False, tran) _
			 Then _
				Return _
					New MethodResult(IMethodResult.MethodResultStatus.OperationError,
					                 "Unable to receipt pallet to facility: " & errorMessage)
		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	''' <summary>
	''' Builds one TransPack per pack number with unset references at -1, the given product,
	''' planting, batch, facility and weight, and best before and display until dates offset from
	''' the pack date. Being an iterator, none of the body runs, including the facility check, until
	''' the caller starts enumerating.
	''' </summary>
	Public Shared Iterator Function CreateReceiptedPackHeaders(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, ByVal tranHeader As TransHeader,
															  ByVal packNumbers As List(Of String), ByVal numPacks As Integer, ByVal weight As Decimal,
															  ByVal productId As Integer, ByVal packDate As Date, ByVal plantingId As Integer, ByVal batchId As Integer,
															  Optional ByVal packStatusId As PackStatus.PackStatusIndex = PackStatus.PackStatusIndex.Instore,
															  Optional ByVal facilityId As Integer = -1,
															  Optional ByVal harvestDate As Date = EmptyDateValue) As IEnumerable(Of TransPack)
		Dim batchRule As BatchCreationRule.BatchCreationRuleIndex

		With New Facility(sysArgs, tran)
			.OpenRecord(facilityId).ThrowIfError()
			' A facility without a packer stops pack creation with an exception.
			If .PackerId <= 0 Then
				Throw New ApplicationException($"Cannot create packs: Packer not set for facility {.FacilityDescription}")
			End If
			batchRule = .GetBatchCreationRule()
		End With

		' With no pack numbers supplied, numPacks new numbers are generated for the facility.
		If packNumbers Is Nothing OrElse packNumbers.Count = 0 Then
			packNumbers = Pack.GeneratePackNumbers(sysArgs, facilityId, numPacks)
		End If

		' Packs get the default field quality only when the registry enables it and the planting
		' reports internal pack quality; otherwise -1.
		Dim fieldPackQualityId As Integer = -1
		With Registry.AppReg(sysArgs, tran)
			If .EnableFieldPackQuality Then
				fieldPackQualityId = .DefaultFieldPackQualityId
			End If
		End With

		' When SetReceiptedTime is on and harvestDate is earlier than EmptyDateValue, the harvest
		' date becomes the pack date used below.
		If Registry.AppReg(sysArgs).SetReceiptedTime AndAlso harvestDate < EmptyDateValue Then
			packDate = harvestDate
		End If

		' Work out the best before and display until dates from the product
		Dim prod As New Product(sysArgs, tran)
		Dim prodF As New Product.FilterArguments
		prodF.Id("=") = productId
		Dim prodDt As DataTable = prod.FetchListWithProperties(prodF, {"BestBeforeDays", "DisplayUntilDays"})
		' The product must exist, since Rows(0) is read without a check.
		Dim bestBeforeDays As Integer = prodDt.Rows(0).NzInt("BestBeforeDays")
		Dim displayUntilDays As Integer = prodDt.Rows(0).NzInt("DisplayUntilDays")
		' Example: a pack date plus BestBeforeDays of 10 gives a best before date ten days later.
		Dim bestBeforeDate As Date = packDate.AddDays(bestBeforeDays)
		Dim displayUntilDate As Date = packDate.AddDays(displayUntilDays)
		Dim internalPackQuality As Boolean = New Planting(sysArgs, tran).GetInternalPackQuality(plantingId)

		For Each packNumber In packNumbers
			Dim newPack As TransPack = tranHeader.CreateTransPack()
			With newPack
				.AddNew()
				.PackId = -1
				.LookupField = packNumber
				.PlantingId = plantingId
				.PackrunId = -1
				.PackedOnDate = packDate
				.ProductId = productId
				.BestBeforeDate = bestBeforeDate
				.PalletId = -1
				.PackStatusId = packStatusId
				.PackedOrderLineId = -1
				.ReTippedPackrunId = -1
				.DespatchOrderLineId = -1
				.DespatchDate = EmptyDateValue
				.PackJobId = -1
				.DespatchId = -1
				.BatchId = batchId
				.FacilityId = facilityId
				.Weight = weight
				.PickRateId = -1
				.DisplayUntilDate = displayUntilDate
				.PickerId = -1
				.FairTrade = False
				If internalPackQuality Then
					.FieldPackQualityId = fieldPackQualityId
				Else
					.FieldPackQualityId = -1
				End If
				' Under BatchPerHarvestDate the harvest date comes from the pack's batch; under
				' BatchPerPlanting it is the pack date; other rules leave it unset here.
				Select Case batchRule
					Case BatchCreationRule.BatchCreationRuleIndex.BatchPerHarvestDate
						.HarvestDate = .Batch.HarvestDate
					Case BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting
						.HarvestDate = packDate
				End Select
			End With
			Yield newPack
		Next
	End Function

	''' <summary>
	''' Finds the supplier module by code and creates it if absent, using the code as description
	''' and alias; then finds the planting by code and season and creates it if absent. The supplier
	''' id is used only when creating the module, and the planting lookup does not filter by module.
	''' </summary>
	Private Shared Function GetPlantingId(ByVal sysArgs As ISystemArguments, ByVal supplierId As Integer,
										  ByVal supplierModuleCode As String, ByVal plantingCode As String, ByVal product As Product,
										  Optional ByVal tran As DbTransaction = Nothing,
										  Optional ByVal startDate As Date = EmptyDateValue, _
									   Optional ByVal endDate As Date = EmptyDateValue, _
									   Optional ByVal batchHarvestDate As Date = EmptyDateValue, Optional seasonId As Integer = 0) As Integer
		' A start date not earlier than EmptyDateValue is treated as unset and replaced with the
		' current time.
		If startDate >= EmptyDateValue Then startDate = Now()

		Dim supMod As New SupplierModule(sysArgs, tran)
		Dim planting As New Planting(sysArgs, tran)
		Dim plantingId As Integer = 0

		With supMod
			Dim smF As New SupplierModule.FilterArguments
			smF.SupplierModuleCode("=") = supplierModuleCode
			Dim smId = BuildQuery(New SupplierModule(sysArgs, tran)).Select(Of SupplierModule)({"SupplierModuleId"}).ExecuteScaler(Of Integer)(smF)
			' An id of 0 is treated as "not found" and triggers creation.
			If (smId = 0) Then
				.AddNew()
				.SupplierId = supplierId
				.SupplierModuleCode = supplierModuleCode
				.SupplierModuleDescription = supplierModuleCode
				.SupplierModuleAlias = supplierModuleCode
				.SaveRecord().ThrowIfError()
				smId = .ID
			End If

			Dim plF As New Planting.FilterArguments
			plF.PlantingCode("=") = plantingCode
			plF.SeasonId("=") = seasonId
			plantingId =
				BuildQuery(New Planting(sysArgs, tran)).Select(Of Planting)({"PlantingId"}).ExecuteScaler(Of Integer)(plF)
			If plantingId = 0 Then
				With planting
					.AddNew()
					.DefaultHarvestDateForAutoBatchCreation = batchHarvestDate
					.UseCustomPlantingCode = True
					.SupplierModuleId = smId
					.ProduceId = product.ProduceId
					.VarietyId = product.VarietyId
					.EndDate = endDate
					.PlantedDate = startDate
					.PlantingCode = plantingCode
					.SeasonId = seasonId
					.SaveRecord().ThrowIfError()
					plantingId = .ID
				End With
			End If
		End With

		Return plantingId
	End Function

	''' <summary>
	''' Returns the batch matching both code and planting; otherwise creates one from the planting,
	''' harvest date and packer, with batchCode used only for the lookup. Creation failure throws.
	''' </summary>
	Private Shared Function GetBatchId(ByVal sysArgs As ISystemArguments, ByVal batchCode As String, ByVal plantingId As Integer, _
									   ByVal packerId As Integer, Optional ByVal tran As DbTransaction = Nothing, Optional ByVal batchHarvestDate As Date = EmptyDateValue) As Integer
		Dim batchId As Integer
		Dim batchF As New Batch.FilterArguments
		batchF.BatchCode("=") = batchCode
		batchF.PlantingId("=") = plantingId
		Dim bcId = BuildQuery(New Batch(sysArgs, tran)).Select(Of Batch)({"BatchId"}).ExecuteScaler(Of Integer)(batchF)
		If bcId > 0 Then Return bcId

		' Open existing batch or create anew
		Dim newBatchId As Integer
		Dim result = Batch.CreateBatch(sysArgs, plantingId, batchHarvestDate, packerId, newBatchId, tran)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then _
			Throw New ApplicationException($"Unable to create batch record : {result.ErrorMessage}")
		batchId = newBatchId

		Return batchId
	End Function

	''' <summary>
	''' Groups the rows by the product column, sums the quantity and weight columns per product,
	''' checks each product is valid for despatch at the facility and allocates the totals to the
	''' validator. Example: rows (P1, 10, 100) and (P1, 5, 50) allocate 15 packs and 150 for P1. If
	''' the validator then reports allocation errors, the delegate decides whether to continue.
	''' </summary>
	Public Shared Function VerifyOverAllocation(ByVal validator As IOrderPalletValidator, ByVal palletData As DataTable, ByVal facilityId As Integer,
				ByVal productIdIndex As Integer, ByVal quantityIndex As Integer, ByVal weightIndex As Integer,
											ByVal verifyOverAllocationDelegate As VerifyOverallocationDelegate) As IMethodResult
		Dim errorMessage As String = String.Empty

		If validator IsNot Nothing Then
			' Init runs with no transaction and AllocatingPacks mode before any product is
			' allocated.
			validator.Init(New OrderAllocationOptions(validator.SysArgs, Nothing, validator.OrderId, validator.DespatchId, OrderAllocationMode.AllocatingPacks))
		End If

		Dim result As IMethodResult
		Try
			For Each prod In From dr In palletData.AsEnumerable() Group By ProductId = CInt(dr(productIdIndex)) Into gr = Group
				Dim productId As Integer = prod.ProductId()
				Dim totalPacks = (From dr In prod.gr Select CInt(dr(quantityIndex))).Sum()
				Dim totalQty = (From dr In prod.gr Select CDec(dr(weightIndex))).Sum()

				' The first invalid product returns its message; products already allocated stay
				' registered with the validator.
				If validator.IsProductValidForDespatch(productId, facilityId, errorMessage) = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.OperationError, errorMessage)
				End If

				validator.AllocateProduct(productId, facilityId, totalPacks, totalQty)
			Next
		Finally

		End Try

		Dim allocationErrors = validator.GetAllocationErrors()

		If allocationErrors.Length > 0 Then
			' The delegate receives the validator and error text; False gives Unsuccessful, True
			' lets the result be Success despite the errors.
			If verifyOverAllocationDelegate.Invoke(validator, allocationErrors) = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
			End If
		End If

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function


	''' <summary>
	''' Applies only when the registry sets MarketerBySupplier and marketerId is above zero;
	''' otherwise returns True. A pallet mismatches when a row for it has neither MarketerId nor
	''' ParentMarketerId equal to the order's marketer. With mismatches, the delegate's answer
	''' decides; without a delegate, False is returned.
	''' </summary>
	Public Shared Function VerifyPalletMarkets(ByVal sysArgs As ISystemArguments, ByVal marketerId As Integer, ByVal palletIds As IEnumerable(Of Integer),
											   Optional verifyPalletMarketsDelegate As VerifyPalletMarketsDelegate = Nothing) As Boolean
		'Check marketer of selected pallet matches marketer on order if marketer by supplier
		If Registry.AppReg(sysArgs).MarketerBySupplier AndAlso marketerId > 0 Then
			Dim vwFilt As New vw_PalletSupplierMarketers.FilterArguments
			vwFilt.PalletIds("=") = palletIds.ToList
			Dim palLst = New vw_PalletSupplierMarketers(sysArgs, Nothing).ListAsDataTable(vwFilt)
			Dim marketerMismatchLst As New List(Of Integer)
			Dim msg As String = ""
			For Each palletId In palletIds
				For Each row As DataRow In palLst.Rows
					If row("PalletId") = palletId AndAlso row("MarketerId") <> marketerId AndAlso row("ParentMarketerId") <> marketerId Then
						msg = msg & vbCrLf & CStr(row("PalletNumber"))
						marketerMismatchLst.Add(CInt(row("PalletId")))
						' Exit For stops at the first mismatching row, so each pallet number
						' appears once in the message.
						Exit For
					End If
				Next
			Next
			If Not String.IsNullOrEmpty(msg) Then
				If verifyPalletMarketsDelegate IsNot Nothing Then
					If verifyPalletMarketsDelegate.Invoke("The selected product does not match the marketer on the order. Are you sure you want to add this product?" & msg) Then
						Return True
					ElseIf palletIds IsNot Nothing Then
						Return False
					End If
				End If
				Return False
			End If
		End If

		Return True
	End Function

End Class
