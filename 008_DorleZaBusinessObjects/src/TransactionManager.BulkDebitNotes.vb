' Creates or reverses debit note entries for the pallets and packs of a transaction header,
' through two paths. Process_RemoveDebitPacks works one record at a time. It restores each pallet
' and pack and deletes its debit rows. It keeps a running count of removed units per debit note
' line in two shared fields, and UpdateDebitLineQuantities then reduces or deletes those lines.
' Process_BulkDebitNoteCreation handles pallets first, then groups packs by order line and debit
' note so that each group adjusts one debit note line, and hands the collected lists to
' BulkTransactionManager in a fixed order. Both paths save the header first and do nothing when it
' has no packs.
Imports DorleZa.BusinessObjects.TransactionManager.TransactionType
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Registry
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core.CoreExtensions

Partial Public Class TransactionManager
	''' <summary>
	''' Removed-unit count per debit note line ID, filled by Process_TransPack_RemoveDebitPacks and
	''' applied by UpdateDebitLineQuantities; recreated at the start of each
	''' Process_RemoveDebitPacks run.
	''' </summary>
	Private debitLineQuantities As Dictionary(Of Integer, Integer)
	''' <summary>
	''' (debit note line ID, pallet ID) pairs already counted for lines whose handling unit counts
	''' at pallet level, so one pallet adds at most one unit per line.
	''' </summary>
	Private debitLineBinIds As HashSet(Of Tuple(Of Integer, Integer))


	''' <summary>
	''' Returns False only when the header save fails or a helper returns False; the helpers report
	''' their own failures by throwing.
	''' </summary>
	Private Function Process_RemoveDebitPacks(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean

		With processObjects.TransHeader
			' With no packs, the header is not saved and no debit rows are touched.
			If .TransPack.Count = 0 Then
				Return True
			End If
			' Saved first so .ID is set before it is stamped on each pallet and pack.
			Dim lResult = .SaveRecord()
			If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
				errMsg = "TransHeader Save err: " & lResult.ErrorMessage
				Return False
			End If
			' New collections per run, so counts from an earlier call on this instance do not
			' carry into this one.
			debitLineQuantities = New Dictionary(Of Integer, Integer)()
			debitLineBinIds = New HashSet(Of Tuple(Of Integer, Integer))()

			For Each pall In .TransPallet
				pall.TransHeaderId = .ID
				If Not Process_TransPallet_RemoveDebitPacks(processObjects, pall) Then
					Return False
				End If
			Next

			' Packs run after pallets; each pack only adds to a line's count here, and
			' UpdateDebitLineQuantities applies each line's count once at the end.
			For Each transPack In .TransPack
				transPack.TransHeaderId = .ID
				If Not Process_TransPack_RemoveDebitPacks(processObjects, transPack) Then
					Return False
				End If
			Next
			If Not UpdateDebitLineQuantities(processObjects) Then
				Return False
			End If
			.TransPack.Select(Function(t) t.DebitNoteId).Distinct()
		End With
		Return True
	End Function

	''' <summary>
	''' Restores one pack from its trans pack values, deletes its debit pack row and counts it
	''' against the matching debit note line; any failure is thrown, and both exits return True.
	''' </summary>
	Private Function Process_TransPack_RemoveDebitPacks(processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack) As Boolean

		Dim enableOrderLineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching

		Dim pack = processObjects.Pack
		pack.SkipUniquenessValidation = True

		Dim lResult = pack.OpenRecord(transPack.PackId)
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open Pack " & lResult.ErrorMessage)
		End If
		pack.FacilityId = transPack.FacilityId
		pack.PackStatusId = transPack.PackStatusId
		pack.PalletId = transPack.PalletId

		lResult = pack.SaveRecord()
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Save Pack " & lResult.ErrorMessage)
		End If

		lResult = processObjects.DebitNote.OpenRecord(transPack.DebitNoteId)
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Open DebitNote " & lResult.ErrorMessage)
		End If

		Dim debitPack = processObjects.DebitPack

		'## Delete the debit pack record
		Dim despatchPacks = processObjects.DespatchPack.ListAsDespatchPacksByPackId(transPack.PackId, Now)
		' The first despatch pack not flagged deleted is taken as the pack's current despatch; its
		' order line decides which debit note line the pack belongs to.
		Dim originalDespatchPack = despatchPacks.Where(Function(dp0) dp0.RecordIsDeleted = False).FirstOrDefault()
		'      Make sure the original despatch orderline is not a fragment in the case of partial stock debit notes.
		Dim originalOl = If(originalDespatchPack.DispatchedOrderLineId = -2, GetOriginalOrderline(originalDespatchPack), originalDespatchPack.DispatchedOrderLine)
		' Lines are matched by the product and order unit type of that order line, not by order
		' line ID, and deleted lines are ignored; when several match, the first is used.
		Dim debitNoteLine = processObjects.DebitNoteLine.ListAsDebitNoteLinesByDebitNoteId(transPack.DebitNoteId, mSysArgs.GetServerDate()).Where(Function(dnl0) dnl0.RecordIsDeleted = False AndAlso dnl0.OrderLine.ProductId = originalOl.ProductId AndAlso dnl0.OrderLine.OrderUnitTypeId = originalOl.OrderUnitTypeId).FirstOrDefault
		If debitNoteLine Is Nothing Then
			Throw New ArgumentException("Process_TransPack_DebitNoteCreation :  Unable to find DebitNoteLine for pack " & transPack.LookupField)
		End If
		Dim debitPacksFilter As New DebitPack.FilterArguments()
		debitPacksFilter.DebitNoteLineId = debitNoteLine.ID
		debitPacksFilter.PackId = transPack.PackId
		' EnforceDelete is set before the filtered delete, which removes every debit pack row for
		' this line and pack.
		debitPack.EnforceDelete = True
		lResult = debitPack.DeleteRecordsByFilterArguments(debitPacksFilter, True, False)

		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Delete DebitPack " & lResult.ErrorMessage)
		End If

		'## Update the debit note lines credit amount
		With processObjects.DebitNoteLine
			lResult = .OpenRecord(debitNoteLine.ID)

			' Once a pallet with pallet-level counting is recorded for a line, later packs of that
			' line on that pallet add nothing. For example, 3 packs on one such pallet count as 1.
			If .OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel Then
				If Not debitLineBinIds.Add(New Tuple(Of Integer, Integer)(debitNoteLine.ID, transPack.PalletId)) Then
					Return True
				End If
			End If
			' Otherwise each pack adds one to its line's count; for example three packs of one
			' line, with no pallet-level counting, give a count of 3.
			If debitLineQuantities.ContainsKey(debitNoteLine.ID) Then
				debitLineQuantities(debitNoteLine.ID) += 1
			Else
				debitLineQuantities.Add(debitNoteLine.ID, 1)
			End If
		End With

		Return True
	End Function

	''' <summary>
	''' A line whose quantity is larger than its count is saved, reduced by the count only when
	''' order line despatching is off; otherwise the line is deleted. For example quantity 5 and
	''' count 2 leaves 3, while quantity 2 with count 2 or 3 deletes the line.
	''' </summary>
	Private Function UpdateDebitLineQuantities(processObjects As TransactionManagerProcessObjects) As Boolean
		Dim enableOrderLineDespatching = Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching
		With processObjects.DebitNoteLine
			For Each kv In debitLineQuantities

				Dim lResult = .OpenRecord(kv.Key)
				If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
					Throw New ArgumentException("Process_TransPack_DebitNoteCreation : Open DebitNoteLine " & lResult.ErrorMessage)
				End If
				If (.Quantity > kv.Value) Then
					If enableOrderLineDespatching = False Then
						'Quantity reduced only when despatching is disabled.
						.Quantity -= kv.Value
					End If
					' The save runs even when despatching is on and the quantity is unchanged.
					lResult = .SaveRecord()
					If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
						Throw New Exception("Process_Transpack_DebitNoteCreation : " & lResult.ErrorMessage)
					End If
				Else
					' Deletion happens whenever the count reaches or passes the quantity, whatever
					' the despatching setting.
					.EnforceDelete = True
					lResult = .DeleteRecord(.ID, True, False)
					If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
						Throw New Exception("Process_Transpack_DebitNoteCreation : " & lResult.ErrorMessage)
					End If
				End If

			Next
		End With
		Return True
	End Function


	''' <summary>
	''' Applies the trans pallet's status and facility to the pallet, clears its location fields,
	''' saves it and queues its lines for cost calculation. It then removes the debit pallet row
	''' unless the return is partial, and finally saves the trans pallet itself.
	''' </summary>
	Private Function Process_TransPallet_RemoveDebitPacks(processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet) As Boolean
		Dim pallet = processObjects.Pallet
		Dim lResult = pallet.OpenRecord(transPallet.PalletId)
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Open pallet " & lResult.ErrorMessage)
		End If
		pallet.PalletStatusId = transPallet.PalletStatusId
		pallet.FacilityId = transPallet.FacilityId
		pallet.LocationRoomId = -1
		pallet.LocationRowId = -1
		pallet.LocationColumnId = -1
		pallet.LocationHeightId = -1
		pallet.LocationRoomAreaId = -1

		lResult = pallet.SaveRecord()
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Save pallet " & lResult.ErrorMessage)
		End If
		lResult = pallet.QueuePalletPalletLinesForCostCalculation(transPallet.PalletId)

		Dim debitPallet = processObjects.DebitPallet

		'## Delete the debit pallet record
		Dim despatchPallets = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate())
		Dim originalPalletsDespatchDate = despatchPallets.Max(Function(dp) dp.Despatch.DespatchDate)
		lResult = processObjects.DebitNote.OpenRecord(transPallet.DebitNoteId)
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Pallet " & lResult.ErrorMessage)
		End If
		Dim debitPalletsFilter = New DebitPallet.FilterArguments()
		' DebitNoteId is nullable here, and .Value requires the trans pallet to carry a debit
		' note.
		debitPalletsFilter.DebitNoteId = transPallet.DebitNoteId.Value
		debitPalletsFilter.PalletId = transPallet.PalletId
		' The debit pallet must exist, even for a partial return where it is kept, or the method
		' throws.
		lResult = debitPallet.OpenRecordByFilterArguments(debitPalletsFilter)
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Debit Pallet " & lResult.ErrorMessage)
		End If
		If transPallet.PartialReturn = False Then
			lResult = debitPallet.DeleteRecordsByFilterArguments(debitPalletsFilter, True, False)
			If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
				Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Delete DebitPallet " & lResult.ErrorMessage)
			End If
		End If

		' This path saves each trans pallet by itself, while the bulk path inserts trans pallets
		' as a list.
		lResult = transPallet.SaveRecord()
		If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
			Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Save TransPallet " & lResult.ErrorMessage)
		End If
		Return True
	End Function

	''' <summary>
	''' Builds all pallet, pack and line changes in memory and then writes them in bulk. It also adds
	''' the collected amount to the debit note total; for a type other than Debit that amount is
	''' negative. Debit note lines that are new are the exception: they are saved immediately so
	''' their ID exists before packs reference it.
	''' </summary>
	Private Function Process_BulkDebitNoteCreation(processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				Return True
			End If
			Dim lResult = .SaveRecord()
			If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
				errMsg = "TransHeader Save err: " & lResult.ErrorMessage
				Return False
			End If
			' The header collections are treated as IBulkTransactionClass sequences so they can be
			' queued alongside the lists built below.
			Dim transPallets As IEnumerable(Of IBulkTransactionClass) = .TransPallet

			Dim debitPallets As New List(Of IBulkTransactionClass)
			Dim pallets As New List(Of IBulkTransactionClass)

			Dim transPacks As IEnumerable(Of IBulkTransactionClass) = .TransPack
			Dim debitPacks As New List(Of IBulkTransactionClass)
			Dim packs As New List(Of IBulkTransactionClass)
			Dim debitNoteLinesToDelete As New List(Of IBulkTransactionClass)
			Dim debitNoteLinesToUpdate As New List(Of IBulkTransactionClass)

			' In non-Debit runs pallet processing deletes debit pallets directly and adds nothing
			' to debitPallets, so that list stays empty.
			For Each pall In .TransPallet
				pall.TransHeaderId = .ID
				If Not Process_TransPallet_BulkDebitNoteCreation(processObjects, pall, pallets, debitPallets) Then
					Return False
				End If
			Next

			Dim totalAmount = 0D

			' Key fields make the anonymous type compare by value, so packs that share a despatch
			' order line and debit note fall into one group. For example five packs of one order
			' line on one note form one group and move that line by five, or by the number of
			' distinct pallets under pallet-level counting.
			Dim debitPackLineGrouped = .TransPack.GroupBy(Function(p) New With {Key .orderlineid = p.DespatchOrderLineId, Key .debitnoteid = p.DebitNoteId})
			For Each pod In debitPackLineGrouped
				' Receives the debit note line's ID through the ByRef debitNoteLineId parameter,
				' and that ID is then passed to each pack of the group.
				Dim debitNoteId As Integer = 0
				If Not Process_TransPack_BulkDebitNoteLineCreation(processObjects, pod.ToList(), debitNoteLinesToDelete, debitNoteLinesToUpdate, pod.Key.debitnoteid, pod.Key.orderlineid, debitNoteId, totalAmount) Then
					Return False
				End If
				For Each dp In pod
					dp.TransHeaderId = .ID
					If Not Process_TransPack_BulkDebitNoteCreation(processObjects, dp, packs, debitPacks, debitNoteId) Then
						Return False
					End If
				Next
			Next
			'## Save all the records in Bulk mode ##
			Dim bulkTransactionType = If(processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.Debit,
																 BulkTransactionManager.BulkTransactionType.Insert,
																 BulkTransactionManager.BulkTransactionType.Delete)

			' Debit runs insert the new debit pallet and debit pack rows, and other types send the
			' same lists as deletes. Trans pallets and trans packs are inserted, and pallets and
			' packs are updated, whatever the type.
			Dim bulkObjects = New List(Of Tuple(Of IList, BulkTransactionManager.BulkTransactionType))
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(debitPallets, bulkTransactionType))
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(transPallets, BulkTransactionManager.BulkTransactionType.Insert))
			' Line lists are queued only when they are not empty.
			If debitNoteLinesToDelete.Count > 0 Then
				bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(debitNoteLinesToDelete, BulkTransactionManager.BulkTransactionType.Delete))
			End If
			If debitNoteLinesToUpdate.Count > 0 Then
				bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(debitNoteLinesToUpdate, BulkTransactionManager.BulkTransactionType.Update))
			End If
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(debitPacks, bulkTransactionType))
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(transPacks, BulkTransactionManager.BulkTransactionType.Insert))
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(pallets, BulkTransactionManager.BulkTransactionType.Update))
			bulkObjects.Add(New Tuple(Of IList, BulkTransactionManager.BulkTransactionType)(packs, BulkTransactionManager.BulkTransactionType.Update))

			Dim bulkManager = New BulkTransactionManager(mSysArgs, mDbTransaction)

			' Lists are processed in the order queued; the first failure stops the run with its
			' message in errMsg, and lists after it are not processed.
			For Each bulkobject In bulkObjects
				Dim bulkObjectToProcess = bulkobject.Item1
				Dim bulkTransactionTypeToProcess = bulkobject.Item2
				lResult = bulkManager.Process(bulkObjectToProcess, bulkTransactionTypeToProcess, True)
				If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
					errMsg = lResult.ErrorMessage
					Return False
				End If
			Next
			'## Fresh-749A2
			'## Update the debitnote
			bulkManager = Nothing
			' totalAmount is already signed: negative for a removal (see Process_TransPack_BulkDebitNoteLineCreation).
			processObjects.DebitNote.Total += totalAmount

			' Unlike the bulk steps, a failed debit note save is thrown instead of returned.
			lResult = processObjects.DebitNote.SaveRecord()
			If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
				Throw New ArgumentException("Process_BulkDebitNoteCreation : Save DebitNote " & lResult.ErrorMessage)
			End If
		End With
		Return True
	End Function

	''' <summary>
	''' Prepares one pallet for the bulk update and, in Debit runs, a new debit pallet for the bulk
	''' insert; in other types the debit pallet is deleted at once, and a partial return is refused.
	''' </summary>
	Private Function Process_TransPallet_BulkDebitNoteCreation(processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet, palletList As List(Of IBulkTransactionClass), debitPalletList As List(Of IBulkTransactionClass)) As Boolean
		Dim pallet As New Pallet(mSysArgs, mDbTransaction)
		With pallet
			' A new Pallet per call loads only PalletNumber and ConcurTimeStamp, so each list
			' entry is its own object, carrying the fields set below.
			Dim lResult = .OpenRecordWithProperties(New Pallet.FilterArguments() With {.Id = transPallet.PalletId}, {"PalletNumber", "ConcurTimeStamp"})
			If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
				Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Open pallet " & lResult.ErrorMessage)
			End If
			pallet.PalletStatusId = transPallet.PalletStatusId
			pallet.FacilityId = transPallet.FacilityId
			pallet.LocationRoomId = -1
			pallet.LocationRowId = -1
			pallet.LocationColumnId = -1
			pallet.LocationHeightId = -1
			pallet.LocationRoomAreaId = -1
			palletList.Add(pallet)
			' Cost calculation is queued now, before the bulk update has run.
			lResult = .QueuePalletPalletLinesForCostCalculation(transPallet.PalletId)
		End With

		Dim debitPallet As New DebitPallet(mSysArgs, mDbTransaction)
		With debitPallet

			If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.Debit Then
				.AddNew()
				.PalletId = transPallet.PalletId
				.DebitNoteId = CType(transPallet.DebitNoteId, Integer)
				.IsPartialReturn = transPallet.PartialReturn
				debitPalletList.Add(debitPallet)
			Else
				Dim despatchPallets = processObjects.DespatchPallet.ListAsDespatchPalletsByPalletId(transPallet.PalletId, mSysArgs.GetServerDate())
				Dim originalPalletsDespatchDate = despatchPallets.Max(Function(dp) dp.Despatch.DespatchDate)
				Dim debitPalletsFilter As DebitPallet.FilterArguments

				' DebitNote is reopened only when it holds a different note, so pallets of the
				' same note reuse the loaded record; the caller adds its total to this same shared
				' record.
				If processObjects.DebitNote.ID <> transPallet.DebitNoteId Then
					Dim lResult = processObjects.DebitNote.OpenRecord(transPallet.DebitNoteId)
					If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
						Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Pallet " & lResult.ErrorMessage)
					End If
				End If
				debitPalletsFilter = New DebitPallet.FilterArguments()
				debitPalletsFilter.DebitNoteId = transPallet.DebitNoteId.Value
				debitPalletsFilter.PalletId = transPallet.PalletId
				Dim lResult2 = .OpenRecordByFilterArguments(debitPalletsFilter)
				If lResult2.Result <> IMethodResult.MethodResultStatus.Complete Then
					Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Open Debit Pallet " & lResult2.ErrorMessage)
				End If
				' A partial-return debit pallet cannot be removed on this path, and the whole run
				' throws.
				If .IsPartialReturn Then
					Throw New ArgumentException("Process_TransPallet_DebitNoteCreation : Cannot delete a partial debit pallet" & lResult2.ErrorMessage)
				End If
				lResult2 = .DeleteRecordsByFilterArguments(debitPalletsFilter, True, False)
				If lResult2.Result <> IMethodResult.MethodResultStatus.Complete Then
					Throw New ArgumentException("Process_Transpallet_DebitNoteCreation : Delete DebitPallet " & lResult2.ErrorMessage)
				End If
			End If
		End With
		Return True
	End Function

	''' <summary>
	''' Finds or creates the debit note line for one group of packs and adds the group's signed
	''' quantity to it. It then queues the line for delete or update, or saves it at once. The line
	''' ID and the quantity times rate go back through the ByRef parameters.
	''' </summary>
	Private Function Process_TransPack_BulkDebitNoteLineCreation(processObjects As TransactionManagerProcessObjects, transPack As List(Of TransPack), linesToDelete As List(Of IBulkTransactionClass), linesToUpdate As List(Of IBulkTransactionClass), debitNoteId As Integer, orderLineId As Integer, ByRef debitNoteLineId As Integer, ByRef total As Decimal) As Boolean
		Dim debitNoteLine As New DebitNoteLine(mSysArgs, mDbTransaction)
		With debitNoteLine
			Dim lResult = .OpenRecordWithProperties(New DebitNoteLine.FilterArguments() With {.DebitNoteId = debitNoteId, .OrderLineId = orderLineId}, {"Rate", "Quantity", "ConcurTimeStamp", "OrderLineId"})
			' GroupBy never yields an empty group, so First always finds a pack; the first pack's
			' DebitRate and GstApplicable are used for the whole group.
			Dim dnRate = transPack.First.DebitRate
			Dim debitNoteLineQuantity = transPack.Count
			If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.Debit Then

				If lResult.Result = IMethodResult.MethodResultStatus.Complete Then
					' An existing line keeps its stored rate, so the total uses that rate and not
					' the packs' DebitRate.
					dnRate = debitNoteLine.Rate
				Else
					.AddNew()
					.OrderLineId = orderLineId
					.DebitNoteId = debitNoteId
					.GstApplicable = transPack.First.GstApplicable
					.Rate = dnRate
				End If
			Else
				' Removals count as negative, and the line must already exist to be reduced.
				debitNoteLineQuantity = -1 * debitNoteLineQuantity
				If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
					Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Open DebitNoteLine " & lResult.ErrorMessage)
				End If
			End If
			If .OrderLine.Product.HandlingUnit.CountUnitsAtPalletLevel Then
				' Math.Sign keeps the direction: a removal of 6 packs spread over 2 pallets goes
				' from -6 to -2.
				debitNoteLineQuantity = transPack.Select(Function(x) x.PalletId).Distinct().Count() * Math.Sign(debitNoteLineQuantity)
			End If
			.Quantity += debitNoteLineQuantity
			' A line brought to zero, for example quantity 4 with a removal group of 4, is queued
			' for the bulk delete.
			If .Quantity = 0 Then
				.EnforceDelete = True
				linesToDelete.Add(debitNoteLine)
			ElseIf .IsNew Then
				lResult = .SaveRecord()
				If lResult.Result <> IMethodResult.MethodResultStatus.Complete Then
					Throw New ArgumentException("Process_Transpack_DebitNoteCreation : Save DebitNoteLine " & lResult.ErrorMessage)
				End If
			Else
				linesToUpdate.Add(debitNoteLine)
			End If
			'## Fresh-749A2
			'## Use the quantity * income to update debitnote TotalAmount
			debitNoteLineId = CType(.ID, Integer)
			' The signed quantity is used, so removing 3 units at rate 12.50 lowers total by
			' 37.50; under pallet-level counting the pallet count is charged instead of the pack
			' count.
			total += debitNoteLineQuantity * dnRate
		End With
		Return True
	End Function
End Class
