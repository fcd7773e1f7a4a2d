' Extends the pallet business object with bulk operations that write off pallets and that reverse
' allocation or despatch for whole and part pallets. Each public entry point opens a connection
' and a database transaction (UnallocatePacks does so only when the caller passes none) and starts
' the object-event cache. It then builds TransHeader records through a TransactionManager and
' processes them. On success it commits the transaction and the cache; on failure it rolls back,
' drops the cache and returns False with the reason in the ByRef error message. The part-pallet
' methods split their DataTable rows: rows whose own pallet equals the allocated or despatched
' pallet are handled as whole pallets, and the remaining rows are undispatched pack by pack and
' moved to another pallet.
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Z.BulkOperations
Imports Torvovia.CoolstoreMap
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Newtonsoft.Json.Linq


Partial Public Class Pallet
	Inherits BaseBusinessClass
	Implements IBulkTransactionClass

#Region "Constants"

#End Region

	''' <summary>
	''' Writes off every listed pallet in one transaction. It returns True on success and False with
	''' errmsg set on any failure, in which case nothing is committed.
	''' </summary>
	Public Overloads Function WriteOffPallets(ByVal reasonForLossId As Integer, ByVal writeOffValue As Decimal,
	                                         ByVal palletIds As List(Of Integer),
	                                         ByRef errmsg As String) As Boolean
		' An empty list succeeds at once, without opening a connection or starting the cache.
		If palletIds.Count = 0 Then Return True

		Dim transMan As TransactionManager
		Dim transHeader As TransHeader

		Dim db As DbConnection = Nothing
		Dim trans As DbTransaction = Nothing

		Try
			' Object events are cached from here on and are only committed once the database work
			' has committed; every failure path drops them.
			Me.mSysArgs.ObjectEvents.CacheStart()

			db = Me.mSysArgs.Db.CreateConnection()
			db.Open()
			trans = db.BeginTransaction()

			transMan = New TransactionManager(mSysArgs, trans)
			' A single header collects the write-off records for all pallets and is processed
			' once, after both loops.
			transHeader = transMan.CreateTransHeader(13)

			Dim methodResult As IMethodResult

			Dim palletClass As Pallet = New Pallet(Me.mSysArgs, trans)
			Dim packedPackClasses As New Dictionary(Of Integer, List(Of Pack))

			' One Pallet instance is reopened for each ID, so its properties always belong to the
			' pallet being checked. The first pallet that fails a check aborts the whole batch.
			For Each palletID In palletIds
				methodResult = palletClass.OpenRecord(palletID)
				If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New ApplicationException($"Unable to open pallet record. {methodResult.ErrorMessage}")
				End If
				methodResult.ThrowIfError()

				' The status a pallet must have depends on the session setting. With
				' PalletsCreatedInPackedStatus on, only Packed pallets qualify; with it off, only
				' InStore pallets qualify.
				If Application.SessionCache.PalletsCreatedInPackedStatus Then
					'normally the pallet would be palletStatusInstore but we are packing the pallet in packForce...
					If palletClass.PalletStatusId <> PalletStatus.PalletStatusIndex.Packed Then Throw New ApplicationException("Pallet is not in packed status and cannot be written off")
				Else
					If palletClass.PalletStatusId <> PalletStatus.PalletStatusIndex.InStore Then Throw New ApplicationException("Pallet is not instore and cannot be written off")
				End If

				' The write-off is refused whenever IsOnHoldCanWriteOff returns True for this
				' pallet.
				If palletClass.IsOnHoldCanWriteOff() Then Throw New ApplicationException($"Pallet {palletClass.LookupField} is on hold, pallet indicator type must be removed to continue.")

				' The pallet's trans record copies its identity and facility and is given the
				' WriteOff status.
				Dim newTransPallet As TransPallet = transHeader.CreateTransPallet()
				newTransPallet.PalletId = palletID
				newTransPallet.PalletStatusId = PalletStatus.PalletStatusIndex.WriteOff
				newTransPallet.LookupField = palletClass.LookupField
				newTransPallet.FullPalletNumber = palletClass.FullPalletNumber
				newTransPallet.FacilityId = palletClass.FacilityId
				newTransPallet.PalletTypeId = palletClass.PalletTypeId
				'when written off pallets do not have a location, and we want to preserve their last known location
				'set their room/row/col to -1 to show that they have no location
				newTransPallet.LocationRoomId = -1
				newTransPallet.LocationRowId = -1
				newTransPallet.LocationColumnId = -1

				' Each pack is reopened so that its Contract flag and PalletId are current before
				' it is checked and grouped.
				For Each pack1 In palletClass.Packs
					Dim packClass As Pack = pack1
					Dim newTransPack As TransPack = transHeader.CreateTransPack
					methodResult = packClass.OpenRecord(packClass.ID)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
						errmsg = methodResult.ErrorMessage
						Throw New Exception($"Could not open pack: {packClass.ID} - {errmsg}")
					End If

					If packClass.Contract Then
						Throw New Exception($"Pack {packClass.LookupField} could not be written off as it is a contract pack.")
					End If

					' Packs still on a pallet are grouped by that pallet. For example, with
					' palletIds {10, 11} and packs A and B on pallet 10, the dictionary becomes
					' {10: [A, B]}, so pallet 10 gets one unpalletise call and one pack write-off
					' call. Packs whose PalletId is CLEAR_ID are left out.
					If packClass.PalletId <> CLEAR_ID Then
						' Put pack in packed Pallet collection
						If Not packedPackClasses.ContainsKey(packClass.PalletId) Then packedPackClasses.Add(packClass.PalletId, New List(Of Pack))
						packedPackClasses(packClass.PalletId).Add(pack1)
					End If

				Next
			Next

			'we need to check if any packs are still attached to pallets and if so unpalletise them from the pallet
			For Each keyValuePair In packedPackClasses
				' Packs are taken off their pallet before they are written off. The
				' connection-level transaction is passed in, so a failure here rolls back
				' everything done so far.
				Dim palletUnPalletiseSuccess As Boolean = UnPalletisePacks(keyValuePair.Key, keyValuePair.Value, errmsg, False, trans, "", False, TransTypeIndex.TransferToPack, False, False, True, True)
				If Not palletUnPalletiseSuccess Then
					errmsg &= " Failed to unpalletise "
					Throw New Exception(errmsg)
				End If
				' The reason and value are passed unchanged to each pallet's call, so every group
				' is written off with the same reasonForLossId and writeOffValue.
				Dim packWriteOffSuccess As Boolean = (New Pack(Me.mSysArgs, trans)).WriteOffPacks(reasonForLossId, writeOffValue, keyValuePair.Key, keyValuePair.Value, errmsg, trans)
				If Not packWriteOffSuccess Then
					Throw New Exception(errmsg)
				End If
			Next

			Dim transManProc As New TransactionManagerProcessObjects(Me.mSysArgs, trans, transHeader)
			' The pallet write-off records on the shared header are processed only after all pack
			' work has succeeded.
			transMan.Process(transManProc)

			trans.Commit()
			' Clearing the reference keeps the Catch blocks from rolling back a transaction that
			' has already committed if a later step throws.
			trans = Nothing

			' Runs once per pallet after the commit, with Nothing passed instead of the committed
			' transaction.
			For Each p1 In palletIds
				methodResult = Me.RecalculateWriteOffPalletLines(p1, Nothing)
			Next

			Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()
			Return True

		Catch argumentException As ArgumentException
			' An ArgumentException is handled exactly like any other exception: the cache is
			' dropped, any uncommitted transaction is rolled back and the message is returned.
			Me.mSysArgs.ObjectEvents.CacheDrop()
			If trans IsNot Nothing Then trans.Rollback()
			errmsg = argumentException.Message
			Return False

		Catch ex As Exception
			Me.mSysArgs.ObjectEvents.CacheDrop()
			If trans IsNot Nothing Then trans.Rollback()
			errmsg = ex.Message
			Return False

		Finally
			' The connection is closed on every path, including early failures where db was never
			' assigned.
			If db IsNot Nothing Then db.Close()
		End Try

	End Function

	''' <summary>
	''' Reverses allocation for the selected rows. It expects the columns PalletId,
	''' AllocatedPalletId, Pack, PackId and the column named by ClassNameToText, which holds the
	''' pallet number that part-pallet packs are moved to.
	''' </summary>
	Public Function UnallocatePartPallets(ByVal selectedPalletPacks As DataTable, ByVal despatchId As Integer,
		   ByRef errMsg As String) As Boolean


		Dim db As DbConnection = Nothing
		Dim trans As DbTransaction = Nothing
		Dim transHeaderReceipt As TransHeader = Nothing
		Dim transMan As TransactionManager = Nothing

		Try
			db = mSysArgs.Db.CreateConnection
			db.Open()
			trans = db.BeginTransaction

			Me.mSysArgs.ObjectEvents.CacheStart()

			transHeaderReceipt = New TransHeader(mSysArgs, trans)
			transMan = New TransactionManager(mSysArgs, trans) With {
				.UseBulkMethods = True
			}

			' Rows whose PalletId equals AllocatedPalletId mark whole pallets, reduced to distinct
			' IDs. For example, two rows (5, 5) and one row (5, 5) give the single pallet 5.
			Dim pallets As IEnumerable(Of Integer) = (From dr As DataRow In selectedPalletPacks
					Where dr.NzInt("PalletId") = dr.NzInt("AllocatedPalletId")) _
					.GroupBy(Function(dr) dr.NzInt("PalletId")).Select(Function(g) g.Key)

			' The whole pallets go through AllocatePallets with the uplift transaction type,
			' inside the same transaction.
			If Not AllocatePallets(errMsg, pallets, despatchId,
					TransTypeIndex.SalesOrderAllocateUpliftPallets, 0, Nothing, trans, False) Then
				Throw New ApplicationException(errMsg)
			End If

			' The remaining rows are grouped by their target pallet number, so each target pallet
			' receives all of its packs in one move.
			For Each grp In (From dr As DataRow In selectedPalletPacks
						Where dr.NzInt("PalletId") <> dr.NzInt("AllocatedPalletId")) _
						.GroupBy(Function(dr) dr.NzStr(ClassNameToText))

				Dim newPalletNumber As String = grp.Key
				Dim packNumbers As New List(Of String)

				' Within one target, packs are undispatched separately for each allocated pallet
				' they came from, and their numbers are gathered for the move.
				For Each allocatedGroup In grp.GroupBy(Function(gr) gr.NzInt("AllocatedPalletId"))
					Dim packItems = (From dr As DataRow In allocatedGroup
							Select PackNumber = dr.NzStr("Pack"), PackId = dr.NzInt("PackId"))

					' ToDictionary throws on a repeated PackId within a group, which fails and
					' rolls back the whole call.
					Dim selectedPacks As Dictionary(Of Integer, String) = packItems.
						ToDictionary(Function(x) x.PackId, Function(y) y.PackNumber)
					Dim allocatedPalletId As Integer = allocatedGroup.Key

					Dim palletClass As New Pallet(mSysArgs)
					If Not palletClass.UndispatchPacks(selectedPacks, allocatedPalletId,
								despatchId, trans, errMsg) Then
						Throw New ApplicationException(errMsg)
					End If
					packNumbers.AddRange(selectedPacks.Values)
				Next

				' A fresh header is created for each target pallet and processed straight after
				' that target's move.
				transHeaderReceipt = transMan.CreateTransHeader(TransTypeIndex.UnallocatePartPallet)

				' Moves every gathered pack number to the target pallet under the header just
				' created.
				If Not MovePacksToPallet(newPalletNumber, packNumbers, errMsg, trans,
								transHeaderReceipt, False, False, TransTypeIndex.TransferToPack, False,
								True, False, False, False, False, False, False, "", False) Then
					Throw New ApplicationException(errMsg)
				End If

				Dim transProcesses As New TransactionManagerProcessObjects(mSysArgs, trans, transHeaderReceipt)
				transMan.Process(transProcesses)
			Next

			' The commit is reached only after every group has been processed; the cache is
			' committed after it.
			trans.Commit()
			Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()

			Return True

		Catch ex As Exception
			If trans IsNot Nothing Then trans.Rollback()
			Me.mSysArgs.ObjectEvents.CacheDrop()
			errMsg = ex.Message
			Return False

		Finally
			db.Close()
		End Try

	End Function

	''' <summary>
	''' Records the listed packs (ID to pack number) as RemovedFromDespatch from the given despatch
	''' and pallet, all under one header.
	''' </summary>
	Public Function UnallocatePacks(ByVal packIds As Dictionary(Of Integer, String), ByVal dispatchedPalletId As Integer,
		   ByVal despatchId As Integer, ByVal trans As DbTransaction,
		   ByRef errMsg As String) As Boolean

		Dim closeDBConnection As DbConnection = Nothing
		' True when no transaction was supplied. In that case this method opens, commits, rolls
		' back and closes its own connection; otherwise the caller owns the transaction.
		Dim inTransaction As Boolean = (trans Is Nothing)
		Try
			If inTransaction Then
				closeDBConnection = mSysArgs.Db.CreateConnection()
				closeDBConnection.Open()
				trans = closeDBConnection.BeginTransaction()
			End If

			Dim transManager As New TransactionManager(Me.mSysArgs, trans)
			Dim headerUndispatch As TransHeader = transManager.CreateTransHeader(TransTypeIndex.SalesOrderAllocateUpliftPallets)

			' Each pack becomes a TransPack that carries the same despatch and pallet IDs. An
			' empty dictionary still processes the header, with no packs on it.
			For Each packPair As KeyValuePair(Of Integer, String) In packIds
				Dim unallocatePack As TransPack = headerUndispatch.CreateTransPack
				unallocatePack.PackId = packPair.Key
				unallocatePack.LookupField = packPair.Value
				unallocatePack.DespatchId = despatchId
				unallocatePack.PalletId = dispatchedPalletId
				unallocatePack.PackStatusId = PackStatus.PackStatusIndex.RemovedFromDespatch

			Next
			Dim transProcesses As New TransactionManagerProcessObjects(mSysArgs, trans, headerUndispatch)
			transManager.Process(transProcesses)

			If inTransaction Then
				trans.Commit()
				closeDBConnection.Close()
			End If

			Return True

		Catch ex As Exception
			' A caller's transaction is never rolled back here; only the error message is set and
			' False returned.
			If inTransaction Then

				If trans IsNot Nothing Then trans.Rollback()
				If closeDBConnection IsNot Nothing Then closeDBConnection.Close()
			End If

			errMsg = ex.Message
			Return False
		End Try

	End Function

	''' <summary>
	''' Reverses despatch for the selected rows, with columns like UnallocatePartPallets but keyed
	''' on DispatchedPalletId.
	''' </summary>
	Public Function UndispatchPartPallets(ByVal selectedPalletPacks As DataTable, ByVal despatchId As Integer,
	   ByRef errMsg As String) As Boolean

		Dim db As DbConnection = Nothing
		Dim trans As DbTransaction = Nothing
		Dim transHeaderReceipt As TransHeader = Nothing
		Dim transMan As TransactionManager = Nothing

		Try
			db = mSysArgs.Db.CreateConnection
			db.Open()
			trans = db.BeginTransaction

			Me.mSysArgs.ObjectEvents.CacheStart()

			transHeaderReceipt = New TransHeader(mSysArgs, trans)
			transMan = New TransactionManager(mSysArgs, trans) With {
				.UseBulkMethods = True
			}

			' Rows whose PalletId equals DispatchedPalletId mark whole pallets, which are passed
			' as distinct IDs to DispatchPallets with the DispatchOrder type.
			Dim pallets As IEnumerable(Of Integer) = (From dr As DataRow In selectedPalletPacks
																Where dr.NzInt("PalletId") = dr.NzInt("DispatchedPalletId")) _
																.GroupBy(Function(dr) dr.NzInt("PalletId")).Select(Function(g) g.Key)

			If Not DispatchPallets(errMsg, pallets, despatchId,
							   TransTypeIndex.DispatchOrder,
							   0, True, Nothing, trans,
							   False, True, Nothing, False, "") Then Throw New ApplicationException(errMsg)

			' Now the hard part, just the the packs on the uplifted pallet

			' Find out if any pallets need to be uplifted
			Dim upliftPallets As IEnumerable(Of DataRow) = (From dr As DataRow In selectedPalletPacks
															Where dr.NzInt("PalletId") <> dr.NzInt("DispatchedPalletId"))

			' The remaining rows are grouped by the despatched pallet they are currently on.
			Dim grpdPallets As ILookup(Of Integer, DataRow) = upliftPallets.ToLookup(Function(dr) dr.NzInt("DispatchedPalletId"))
			Dim despatchedPallets = (From dr In grpdPallets Select dr.Key).Distinct

			For Each uplift In despatchedPallets


				Dim uplifts As IEnumerable(Of DataRow) = grpdPallets.Item(uplift)
				Dim packItems = (From dr As DataRow In uplifts Select PackNumber = dr.NzStr("Pack"),
																		PackId = dr.NzInt("PackId"))

				Dim selectedPacks As Dictionary(Of Integer, String) = packItems.ToDictionary(Function(x) x.PackId, Function(y) y.PackNumber)
				' The distinct pack numbers are the ones moved if the pallet turns out not to be
				' allocated.
				Dim packNumbers As List(Of String) = selectedPacks.Values.Distinct.ToList

				Dim undispatchPallet As New Pallet(Me.mSysArgs)

				' The packs are always undispatched first; the branch below then decides whether
				' they stay where they are or are moved to another pallet.
				If Not undispatchPallet.UndispatchPacks(selectedPacks, uplift, despatchId, trans, errMsg) _
								Then Throw New ApplicationException(errMsg)

				' An allocated despatched pallet keeps its packs. The pallet is set back to
				' Allocated, and those packs get their undespatch status.
				If InventoryHelper.IsPalletAllocated(Me.mSysArgs, trans, uplift) Then
					'allocated pallet - uplift packs undispatched and remain on their allocated pallet
					Dim setPalletStatusResult As IMethodResult = InventoryHelper.SetPalletStatus(Me.mSysArgs, trans, {uplift}.ToList, PalletStatus.PalletStatusIndex.Allocated)
					setPalletStatusResult.ThrowIfError($"Error updating pallet statuses: {setPalletStatusResult.ErrorMessage}")

					Dim despatchedPackIds = (From dr In uplifts Select dr.NzInt("PackId")).Distinct
					Dim setPackStatusResult As IMethodResult = InventoryHelper.SetPackStatusOnUndespatch(Me.mSysArgs, trans, despatchedPackIds.ToList)
					setPackStatusResult.ThrowIfError($"Error updating pack statuses: {setPackStatusResult.ErrorMessage}")
				Else
					'not allocated, uplift the packs to a new pallet

					'check if pallet exists in an instore status
					Dim palletInstore As Boolean = False
					Dim newPalletNumber As String
					Dim newPalletId As Integer

					If uplifts IsNot Nothing AndAlso uplifts.Count > 0 Then
						' create a new pallet record
						newPalletNumber = uplifts.First.NzStr(ClassNameToText)
						Dim newPallet As New Pallet(Me.mSysArgs)

						'this method brings back pallet properties from another table using business rules - AFTER open record it doesn't know or care which is which
						'we needed allow mixed material but didn't want to change the common method for speed, so grab that as well and check it too
						'Not quite the same as what happens with reception/despatch... but if it ever happens at packing it will give the right result...
						Dim filterArgs As New Pallet.FilterArguments()
						' Looks for an existing InStore pallet with the target number. Every pack
						' of this despatched pallet goes to the number taken from its first row.
						filterArgs.PalletNumber("=") = newPalletNumber
						filterArgs.PalletStatusId("=") = PalletStatus.PalletStatusIndex.InStore
						' Loads only the listed properties. A successful open means the existing
						' pallet is reused instead of a new one being created.
						If newPallet.OpenRecordWithProperties(filterArgs,
																		{"PalletStatusId", "ProductId", "FacilityId", "PalletTypeId", "AllowMixedMaterial"}).Result = IMethodResult.MethodResultStatus.Success Then

							palletInstore = True

						End If

						' A new InStore pallet with the target number is created only when no
						' InStore pallet was found. It takes this object's FacilityId.
						If Not palletInstore AndAlso Not CreateNewPallet(newPallet.PalletTypeId, errMsg,
						   newPalletId, PalletStatus.PalletStatusIndex.InStore,
						   newPallet.InwardsReceiptId, trans, Me.FacilityId,
						   "", "", newPalletNumber, "", -1, "", False) Then Throw New ApplicationException(errMsg)

						transHeaderReceipt = transMan.CreateTransHeader(TransTypeIndex.UnallocatePartPallet)

						' Moves the packs under the UpliftFromDespatch type, then processes the
						' new header before the next despatched pallet is handled.
						If Not MovePacksToPallet(newPalletNumber, packNumbers, errMsg, trans, transHeaderReceipt,
								False, False, TransTypeIndex.UpliftFromDespatch, False, True, False, False, False, False, False, True, "", True) Then _
							 Throw New ApplicationException(errMsg)

						Dim transProcesses As New TransactionManagerProcessObjects(mSysArgs, trans, transHeaderReceipt)
						transMan.Process(transProcesses)
					End If

					' The emptied despatched pallet is set to Packed when
					' PalletsCreatedInPackedStatus is on and to InStore otherwise, before it is
					' deleted.
					Dim upliftPalletStatus As PalletStatus.PalletStatusIndex = If(Application.SessionCache.PalletsCreatedInPackedStatus,
						PalletStatus.PalletStatusIndex.Packed, PalletStatus.PalletStatusIndex.InStore)
					Dim setPalletStatusResult1 As IMethodResult = InventoryHelper.SetPalletStatus(Me.mSysArgs, trans, {uplift}.ToList(), upliftPalletStatus)
					setPalletStatusResult1.ThrowIfError($"Error updating pallet statuses: {setPalletStatusResult1.ErrorMessage}")

					Dim palletClass As New Pallet(Me.mSysArgs, trans)
					' The despatched pallet is deleted within the transaction, so a failed delete
					' rolls back the moves and status changes made for every pallet.
					If Not palletClass.DeletePallet(uplift, errMsg, False, trans) Then _
						 Throw New Exception(errMsg)
				End If
			Next

			' Commits all the whole-pallet and part-pallet work together; any exception before
			' this rolls all of it back.
			trans.Commit()

			Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()

			Return True

		Catch ex As Exception
			If trans IsNot Nothing Then trans.Rollback()
			Me.mSysArgs.ObjectEvents.CacheDrop()
			errMsg = ex.Message
			Return False

		Finally
			db.Close()
		End Try
	End Function


End Class
