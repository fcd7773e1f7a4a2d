' Receipts incoming produce into stock inside a database transaction supplied by the caller: it
' creates packs, puts them on pallets, posts pack transactions, receipts the pallets to the
' destination facility and records empty container movements. ProcessReceipt reads a registry flag
' and picks one of two paths. The step-by-step path runs each stage itself. The other path hands
' the stages to one combined receipt call. Both paths then record empty bins. The public step
' methods share one InwardsReceiptArgs object that carries inputs and gathers outputs, so their
' order matters: SetupSupplierModule feeds SetupPlanting, SetupPlanting feeds SetupBatch, and
' CreateReceiptPacks fills the pack numbers that MovePacksToPallet slices per pallet.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces


Public Class InwardsReceiptHelper

	''' <summary>
	''' System arguments handed to every business object and registry lookup made by this helper.
	''' </summary>
	Private mSysArgs As ISystemArguments

	Public Sub New(ByVal sysArgs As ISystemArguments)
		mSysArgs = sysArgs
	End Sub

	''' <summary>
	''' Never throws to the caller: each path returns a failed IMethodResult carrying the exception.
	''' palletPacksMap is filled with pallet number mapped to the ids of the packs placed on it.
	''' </summary>
	Public Function ProcessReceipt(ByVal receiptId As Integer, ByVal palletNumbers As List(Of String), ByVal unitsPerPallet As Integer, ByVal plantingId As Integer, ByVal batchId As Integer, ByVal productId As Integer, ByVal packDate As Date, ByVal unitWeight As Decimal, ByVal pickRateId As Integer, ByVal pickerId As Integer, ByVal trans As DbTransaction, ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), ByVal palletEmptyContainerTypeId As Integer, ByVal productEmptyContainerTypeId As Integer, Optional ByVal isFairTrade As Boolean = False, Optional pickerPacks As Dictionary(Of Integer, Integer) = Nothing, Optional productIssueLineId As Integer = -1, Optional facilityId As Integer = -1) As IMethodResult

		' Both paths get exactly the same arguments, so callers see the same contract whichever
		' registry setting is active.
		If Registry.AppReg(mSysargs).MinimiseReceiptTransactions

			Return ProcessReceiptMinimiseTransactions(receiptId, palletNumbers, unitsPerPallet, plantingId, batchId, productId, packDate, unitWeight, pickRateId, pickerId, trans, palletPacksMap, palletEmptyContainerTypeId, productEmptyContainerTypeId, isFairTrade, pickerPacks, productIssueLineId, facilityId)

		Else

			Return ProcessReceiptStandard(receiptId, palletNumbers, unitsPerPallet, plantingId, batchId, productId, packDate, unitWeight, pickRateId, pickerId, trans, palletPacksMap, palletEmptyContainerTypeId, productEmptyContainerTypeId, isFairTrade, pickerPacks, productIssueLineId, facilityId)

		End If

	End Function

	''' <summary>
	''' Steps run in a fixed order. It loads the receipt, creates all packs at once, slices them
	''' onto pallets under one transaction header, posts that header, receipts the pallets to the
	''' facility and finally records empty bins. Any exception thrown along the way becomes a failed
	''' result in the Catch.
	''' </summary>
	Private Function ProcessReceiptStandard(ByVal receiptId As Integer, ByVal palletNumbers As List(Of String), ByVal unitsPerPallet As Integer, ByVal plantingId As Integer, ByVal batchId As Integer, ByVal productId As Integer, ByVal packDate As Date, ByVal unitWeight As Decimal, ByVal pickRateId As Integer, ByVal pickerId As Integer, ByVal trans As DbTransaction, ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), ByVal palletEmptyContainerTypeId As Integer, ByVal productEmptyContainerTypeId As Integer, Optional ByVal isFairTrade As Boolean = False, Optional pickerPacks As Dictionary(Of Integer, Integer) = Nothing, Optional productIssueLineId As Integer = -1, Optional facilityId As Integer = -1) As IMethodResult

		Try

			Dim errMsg As String = String.Empty
			Dim receipt As New InwardsReceipt(mSysArgs, trans)
			Dim receiptFilter As New InwardsReceipt.FilterArguments()
			receiptFilter.Id("=") = receiptId
			' Only these columns are loaded. Later steps read ReceiptedDate,
			' DestinationFacilityId, SupplierId and the receipt's Supplier.
			receipt.OpenRecordWithProperties(receiptFilter, {"ReceiptedDate", "InwardsReceiptTypeId", "SourceFacilityId", "DestinationFacilityId", "SupplierId"})

			Dim pallet As New Pallet(mSysArgs, trans)
			Dim pack As New Pack(mSysArgs, trans)

			Dim numPallets As Integer = palletNumbers.Count
			Dim packNumbers As New List(Of String)

			Dim isPickRateIncluded As Boolean = receipt.Supplier.RequiresPickRate

			' Packs start Instore unless the registry asks for receipts to pass through an Inbound
			' status first.
			Dim statusIndex As PackStatus.PackStatusIndex = PackStatus.PackStatusIndex.Instore
			If Registry.AppReg(mSysargs).UseInwardsReceiptStatus Then
				statusIndex = PackStatus.PackStatusIndex.Inbound
			End If

			' One batch of pack numbers covers every pallet. For example, 3 pallets at 40 units
			' gives 120 numbers in packNumbers. The pick rate is passed only when the registry
			' enables pick rates and the supplier requires one; otherwise -1 is sent.
			If Not pack.CreateReceiptedPacks(plantingId, batchId, productId, packDate, receipt.DestinationFacilityId, errMsg, packNumbers, numPallets * unitsPerPallet, unitWeight, If(Registry.AppReg(mSysArgs, trans).UsePickRate AndAlso isPickRateIncluded, pickRateId, -1), receipt.ReceiptedDate, pickerId, statusIndex, trans, False, , isFairTrade, pickerPacks) Then 'pick rate

				Throw New ApplicationException(errMsg)

			End If

			' Running offset into packNumbers that marks where the next pallet's slice begins.
			Dim numCreatedPacks As Integer = 0
			Dim transman As New TransactionManager(mSysArgs, trans) With {.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods}
			' A single header collects the pack moves for every pallet, so all of them are posted
			' together by one Process call after the loop.
			Dim header = transman.CreateTransHeader(DorleZaConstants.TransTypeIndex.ProductReceipt)
			For Each palletNumber In palletNumbers

				' With 40 units per pallet, the second pallet takes indices 40 to 79. If
				' packNumbers holds fewer entries than needed, GetRange throws, and the Catch
				' turns that into a failed result.
				Dim p = packNumbers.GetRange(numCreatedPacks, unitsPerPallet)
				' On failure the caller's transaction is rolled back here, before the exception
				' reaches the Catch.
				If Not pallet.MovePacksToPallet(palletNumber, p, errMsg, trans, header, , , DorleZaConstants.TransTypeIndex.PackAdd) Then
					' errMsg contains the error message if the MovePacksToPallet call was unsuccessful

					trans.Rollback()

					Throw New ApplicationException(errMsg)

				End If

				numCreatedPacks += unitsPerPallet

				'this logic is specific to this requirement and we may need to split this logic for other requirements
				Dim ids = header.TransPack.Where(Function(tp) p.Contains(tp.LookupField)).Select(Function(tp) tp.PackId).ToList()
				' Dictionary.Add throws if a pallet number appears twice in the list or is already
				' in the map.
				palletPacksMap.Add(palletNumber, ids)

			Next

			Dim processObjects As New TransactionManagerProcessObjects(mSysArgs, trans, header)
			' Posting must happen before receipting, so the packs are already on their pallets
			' when the pallets are receipted to the facility.
			transman.Process(processObjects)

			' errMsg contains the error message if the ReceiptPalletToFacility call is unsuccessful
			If Not receipt.ReceiptPalletToFacility(palletNumbers.ToList(), receipt.DestinationFacilityId, receiptId, errMsg, False, trans, productIssueLineId:=productIssueLineId) Then

				Throw New ApplicationException(errMsg)

			End If

			' Runs last. A failure here still returns a failed result, but nothing done earlier is
			' undone by this method.
			ProcessEmptyBins(palletEmptyContainerTypeId, productEmptyContainerTypeId, receipt.SupplierId, receiptId, receipt.ReceiptedDate, numPallets, unitsPerPallet, trans, facilityId)

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception

			Return New MethodResult(ex)

		End Try

	End Function

	''' <summary>
	''' Delegates pack creation, palletising and receipting to one ReceiptPalletsComplete call. The
	''' receipt it loads is used only for its date, destination facility, supplier and pick-rate
	''' flag.
	''' </summary>
	Private Function ProcessReceiptMinimiseTransactions(ByVal receiptId As Integer, ByVal palletNumbers As List(Of String), ByVal unitsPerPallet As Integer, ByVal plantingId As Integer, ByVal batchId As Integer, ByVal productId As Integer, ByVal packDate As Date, ByVal unitWeight As Decimal, ByVal pickRateId As Integer, ByVal pickerId As Integer, ByVal trans As DbTransaction, ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), ByVal palletEmptyContainerTypeId As Integer, ByVal productEmptyContainerTypeId As Integer, Optional ByVal isFairTrade As Boolean = False, Optional pickerPacks As Dictionary(Of Integer, Integer) = Nothing, Optional productIssueLineId As Integer = -1, Optional facilityId As Integer = -1) As IMethodResult

		Try
			Dim errMsg As String = String.Empty
			Dim inReceipt As New InwardsReceipt(mSysArgs, trans)
			Dim receiptFilter As New InwardsReceipt.FilterArguments()
			receiptFilter.Id("=") = receiptId
			inReceipt.OpenRecordWithProperties(receiptFilter, {"ReceiptedDate", "InwardsReceiptTypeId", "SourceFacilityId", "DestinationFacilityId", "SupplierId"})

			Dim isPickRateIncluded As Boolean = inReceipt.Supplier.RequiresPickRate

			' A second, unopened InwardsReceipt object makes the combined call, while inReceipt
			' supplies the loaded values.
			Dim receipt As New InwardsReceipt(mSysArgs, trans)

			Dim ids As List(Of String) = Nothing

			' Uses the same pick-rate rule as the standard path. palletPacksMap is passed through
			' so the combined call can fill it.
			If Not receipt.ReceiptPalletsComplete(palletNumbers, unitsPerPallet, ids, unitWeight, packDate, inReceipt.DestinationFacilityId, receiptId, plantingId, batchId, productId, errMsg, If(Registry.AppReg(mSysArgs, trans).UsePickRate AndAlso isPickRateIncluded, pickRateId, -1), inReceipt.ReceiptedDate, pickerId, palletPacksMap, trans, True, isFairTrade, pickerPacks, productIssueLineId) Then

				Throw New ApplicationException(errMsg)

			End If

			ProcessEmptyBins(palletEmptyContainerTypeId, productEmptyContainerTypeId, inReceipt.SupplierId, receiptId, inReceipt.ReceiptedDate, palletNumbers.Count, unitsPerPallet, trans, facilityId)

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception

			Return New MethodResult(ex)

		End Try

	End Function

	''' <summary>
	''' Does nothing unless the registry enables empty bins. A pallet container type id above zero
	''' records numPallets new bins and raises packaging inventory in use. A product container type
	''' id above zero records one bin per unit. A type id of zero or below skips that part.
	''' </summary>
	Private Sub ProcessEmptyBins(ByVal palletEmptyContainerTypeId As Integer, ByVal productEmptyContainerTypeId As Integer, ByVal supplierId As Integer, ByVal inwardsReceiptId As Integer, ByVal receiptedDate As Date, ByVal numPallets As Integer, ByVal unitsPerPallet As Decimal, ByVal trans As DbTransaction, ByVal facilityId As Integer)

		If Registry.AppReg(mSysargs).UseEmptyBins Then

			If palletEmptyContainerTypeId > 0 Then

				Dim emptyContainerAccountId As Integer = -1

				' obtain the emptycontaineraccountid needed to create an empty container transaction
				Dim supplier As New Supplier(mSysArgs)
				' If the supplier cannot be opened, the account id stays -1 and the transaction is
				' still created with it.
				If supplier.OpenRecord(supplierId).Result = IMethodResult.MethodResultStatus.Successful Then
					emptyContainerAccountId = supplier.EmptyContainerAccountId
				End If
				supplier = Nothing

				Dim bt As New EmptyContainerTransaction(mSysArgs, trans)
				bt.AddNew()
				bt.TransactionDate = receiptedDate
				bt.InwardsReceiptId = inwardsReceiptId
				bt.EmptyContainerTransactionTypeId = DorleZa.Interfaces.DorleZaConstants.EmptyContainerTransactionTypeIndex.CreateNewBins
				bt.SupplierId = supplierId
				bt.Quantity = numPallets
				bt.EmptyContainerTypeId = palletEmptyContainerTypeId
				bt.EmptyContainerAccountId = emptyContainerAccountId
				bt.FacilityId = facilityId
				' A failed save throws, which stops the inventory update below and, in
				' ProcessReceipt, becomes a failed result.
				Dim tResult = bt.SaveRecord()

				If tResult.Result <> IMethodResult.MethodResultStatus.Successful Then
					Throw New ApplicationException("Unable to create empty bin transaction: " & tResult.ErrorMessage)
				End If

				tResult = Nothing

				' Adjust the packaging materials inventory to account for the created empty containers
				Dim pMatIn As PackagingMaterialInventory = CreatePackagingMaterialInventoryObject(palletEmptyContainerTypeId, facilityId)

				' The inventory adjustment is skipped when there is no inventory row for this
				' material at the facility.
				If Not pMatIn Is Nothing Then
					' In-use stock grows by one per pallet. For example, InUse 100 with 5 pallets
					' gives 105, while available stock is passed through unchanged.
					Dim newStock As Decimal = pMatIn.InUse + numPallets

					PackagingMaterialInventory.UpdateInventoryUsingTransactionManager(mSysArgs,
						pMatIn,
						numPallets,
						Nothing,
						DorleZaConstants.TransTypeIndex.CreateEmptyBin,
						Nothing,
						"",
						Nothing,
						Nothing,
						newStock,
						pMatIn.AvailableStock)
				End If

			End If

			' This record sets no account or facility, unlike the pallet record above.
			If productEmptyContainerTypeId > 0 Then

				Dim bt As New EmptyContainerTransaction(mSysArgs, trans)
				bt.AddNew()
				bt.TransactionDate = receiptedDate
				bt.InwardsReceiptId = inwardsReceiptId
				bt.EmptyContainerTransactionTypeId = DorleZa.Interfaces.DorleZaConstants.EmptyContainerTransactionTypeIndex.CreateNewBins
				bt.SupplierId = supplierId
				' One product container per unit on every pallet. For example, 40 units × 3
				' pallets gives 120.
				bt.Quantity = unitsPerPallet * CDec(numPallets)
				bt.EmptyContainerTypeId = productEmptyContainerTypeId
				Dim tResult = bt.SaveRecord()

				If tResult.Result <> IMethodResult.MethodResultStatus.Successful Then
					Throw New ApplicationException("Unable to create empty bin transaction: " & tResult.ErrorMessage)
				End If

				tResult = Nothing

			End If

		End If

	End Sub

	''' <summary>
	''' Finds the packaging material through the pallet type linked to this empty container type,
	''' then opens that material's inventory row at the facility. Returns Nothing when the row
	''' cannot be opened.
	''' </summary>
	Private Function CreatePackagingMaterialInventoryObject(ByVal emptyContainerTypeId As Integer, ByVal facilityId As Integer) As PackagingMaterialInventory

		' calculate the packaging material associated with the indicated EmptyContainerType
		Dim pMatId As Integer = (New PalletType(mSysArgs)).GetPackagingMaterialIdFromPalletTypeWithEmptyContainerTypeId(emptyContainerTypeId)
		Dim fa As New PackagingMaterialInventory.FilterArguments()
		With fa
			.PackagingMaterialId("=") = pMatId
			.FacilityId("=") = facilityId
		End With

		Dim matIn As New PackagingMaterialInventory(mSysArgs)
		Dim mr = matIn.OpenRecordByFilterArguments(fa)
		If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return Nothing
		Return matIn

	End Function

	''' <summary>
	''' Reuses args.Pallet if it already has an id; otherwise it binds a new one to the transaction.
	''' It creates PalletQuantity pallets in Instore status and fills args.PalletNumbers. Only the
	''' message of any error is carried into the rethrown ApplicationException.
	''' </summary>
	Public Sub CreateNewPallets(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction)

		Try

			With args

				If .Pallet.ID <= 0 Then
					.Pallet = New Pallet(mSysArgs, trans)
				End If

				If Not .Pallet.CreateNewPallets(.PalletTypeId, .ErrMsg, .PalletNumbers, .PalletQuantity,
				PalletStatus.PalletStatusIndex.Instore, .ReceiptId, trans, -1, False, , , args.DeviceName) Then
					Throw New ApplicationException(.ErrMsg)
				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Creates PackQuantity packs into args.PackNumbers with Instore status. It loads the receipt
	''' by ReceiptId first if none is loaded yet, because the receipted date comes from it.
	''' receiptAmendment is passed straight through to pack creation.
	''' </summary>
	Public Sub CreateReceiptPacks(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction, ByVal pickRateId As Integer,
								  Optional ByVal receiptAmendment As Boolean = False)

		Try

			With args

				If .Pack.ID <= 0 Then
					.Pack = New Pack(mSysArgs, trans)
				End If

				If args.Receipt.ID <= 0 Then
					Dim ir As New InwardsReceipt()
					ir.OpenRecord(args.ReceiptId)
					args.Receipt = ir
				End If

				If Not .Pack.CreateReceiptedPacks(.PlantingId, .BatchId, .ProductId, .PackDate, .FacilityId _
												  , .ErrMsg, .PackNumbers, .PackQuantity, .Weight, pickRateId, .Receipt.ReceiptedDate, , PackStatus.PackStatusIndex.Instore, trans, receiptAmendment, , , , args.DeviceName) Then
					Throw New ApplicationException(.ErrMsg)
				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Slices args.PackNumbers into runs of UnitQuantity, one run per pallet number, so it needs at
	''' least PalletNumbers.Count × UnitQuantity pack numbers. Bulk methods are always on here. It
	''' fills PalletPacksMap, PalletIds and PackIds, sets palletId to the first pallet id, and then
	''' posts the header.
	''' </summary>
	Public Sub MovePacksToPallet(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction, ByVal pickRateId As Integer, ByRef palletId As Integer, ByVal skipQuantityValidation As Boolean)

		Dim numCreatedPacks As Integer = 0

		Try

			Dim transman As New TransactionManager(mSysArgs, trans) With {.UseBulkMethods = True}
			Dim header = transman.CreateTransHeader(DorleZaConstants.TransTypeIndex.ProductReceipt, args.DeviceName)

			' Move the packs to the pallet
			For Each palletNumber In args.PalletNumbers

				' numCreatedPacks advances by UnitQuantity after each pallet. For example, with 50
				' units the third pallet takes indices 100 to 149.
				Dim p = args.PackNumbers.GetRange(numCreatedPacks, args.UnitQuantity)

				If Not args.Pallet.MovePacksToPallet(palletNumber, p, args.ErrMsg, trans, header, , , DorleZaConstants.TransTypeIndex.PackAdd, , , , , , , skipQuantityValidation) Then

					' The caller's transaction is rolled back before the error is rethrown.
					trans.Rollback()

					Throw New ApplicationException(args.ErrMsg)

				End If

				numCreatedPacks = numCreatedPacks + args.UnitQuantity
				Dim ids = header.TransPack.Where(Function(tp) p.Contains(tp.LookupField)).Select(Function(tp) tp.PackId).ToList()
				args.PalletPacksMap.Add(palletNumber, ids)

			Next

			' Ids are read from the header before Process runs. First throws if no packs were
			' moved, which the Catch rethrows as an ApplicationException.
			args.PalletIds = header.TransPack.Select(Function(tp) tp.PalletId).Distinct().ToList()
			palletId = args.PalletIds.First()

			args.PackIds = header.TransPack.Select(Function(tp) tp.PackId).Distinct().ToList()

			Dim processObjects As New TransactionManagerProcessObjects(mSysArgs, trans, header)
			transman.Process(processObjects)

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Relies on args.Receipt already being loaded, for example by CreateReceiptPacks. Every pallet
	''' in PalletNumbers goes to args.FacilityId.
	''' </summary>
	Public Sub ReceiptPalletToFacility(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction)

		Try

			' Receipt the pallet(s) to the destination facility
			With args

				If Not .Receipt.ReceiptPalletToFacility(.PalletNumbers.ToList(), .FacilityId, .ReceiptId, .ErrMsg, False, trans, , args.DeviceName) Then
					Throw New ApplicationException(.ErrMsg)
				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' All pack numbers are receipted against the first pallet number only. An empty PalletNumbers
	''' list makes First throw.
	''' </summary>
	Public Sub ReceiptPacksToFacility(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction)

		Try

			' Receipt the pack(s) to the destination facility
			With args

				If Not .Receipt.ReceiptPacksToFacility(.PackNumbers, .PalletNumbers.First(), .FacilityId, .ReceiptId, .ErrMsg, trans) Then
					Throw New ApplicationException(.ErrMsg)
				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Creates a batch for the planting, the receipt date and the packer of the destination
	''' facility, then stores its id in args.BatchId. PlantingId and a loaded Receipt must already
	''' be set, so this runs after SetupPlanting.
	''' </summary>
	Public Sub SetupBatch(ByRef args As InwardsReceiptArgs)

		Try

			Dim newBatchId As Integer
			Dim mr As IMethodResult = Batch.CreateBatch(mSysArgs, args.PlantingId, args.Receipt.ReceiptedDate, args.Receipt.DestinationFacility.PackerId, newBatchId)

			If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
				Throw New ApplicationException(mr.ErrorMessage)
			End If

			args.BatchId = newBatchId
			mr = Nothing

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Same bin records as ProcessEmptyBins, but driven by args. It has no registry check and no
	''' inventory update. PalletType and Product must already be loaded, which CalculateWeight does.
	''' </summary>
	Public Sub ProcessEmptyContainerTransaction(ByRef args As InwardsReceiptArgs, ByVal trans As DbTransaction)

		Try

			' Create Empty Container Transaction entries for the pallets
			With args

				If .PalletType.EmptyContainerTypeId > 0 Then

					Dim containerTransaction As New EmptyContainerTransaction(mSysArgs, trans)
					containerTransaction.AddNew()
					containerTransaction.TransactionDate = .Receipt.ReceiptedDate
					containerTransaction.InwardsReceiptId = .ReceiptId
					containerTransaction.EmptyContainerTransactionTypeId = DorleZaConstants.EmptyContainerTransactionTypeIndex.CreateNewBins
					containerTransaction.SupplierId = .Receipt.SupplierId
					containerTransaction.Quantity = .PalletQuantity
					containerTransaction.EmptyContainerTypeId = .PalletType.EmptyContainerTypeId
					Dim tResult = containerTransaction.SaveRecord()

					If tResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New ApplicationException("Unable to create empty bin transaction: " & tResult.ErrorMessage)
					End If

					tResult = Nothing

				End If

				' Create Empty Bin Transaction entries for the packs
				If .Product.HandlingUnit.EmptyContainerTypeId > 0 Then

					Dim cet As New EmptyContainerTransaction(mSysArgs, trans)
					cet.AddNew()
					cet.TransactionDate = .Receipt.ReceiptedDate
					cet.InwardsReceiptId = .ReceiptId
					cet.EmptyContainerTransactionTypeId = DorleZaConstants.EmptyContainerTransactionTypeIndex.CreateNewBins
					cet.SupplierId = .Receipt.SupplierId
					' For example, 4 pallets × 50 units gives 200 product containers.
					cet.Quantity = .PalletQuantity * .UnitQuantity
					cet.EmptyContainerTypeId = .Product.HandlingUnit.EmptyContainerTypeId
					Dim tResult = cet.SaveRecord()

					If tResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New ApplicationException("Unable to create empty bin transaction: " & tResult.ErrorMessage)
					End If

					tResult = Nothing

				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Loads Product and PalletType when they are not yet loaded. When the produce needs inward
	''' weights, the per-unit net weight is derived from the gross pallet weight. For example, 500
	''' minus pallet tare 25 minus 40 units × 1.5 tare gives 415, and 415 / 40 = 10.375. Otherwise
	''' the product's fixed weight is used.
	''' </summary>
	Public Sub CalculateWeight(ByRef args As InwardsReceiptArgs)

		If args.Product.ID <= 0 Then
			args.Product = New Product()
			args.Product.OpenRecord(args.ProductId)
		End If

		If args.PalletType.ID <= 0 Then
			args.PalletType = New PalletType()
			args.PalletType.OpenRecord(args.PalletTypeId)
		End If

		' Calculate the weight
		If args.Product.Produce.RequiresInwardsWeights Then

			' Pallet Weight
			If (args.PalletWeight < (args.PalletType.TareWeight + (args.UnitQuantity * args.Product.HandlingUnit.TareWeight))) Then
				' Rejects a gross weight below the combined tare, because that would give a
				' negative net weight.
				Throw New Exception("The entered pallet weight " & CStr(args.PalletWeight) &
					" can not be smaller than the total tare weight " & CStr(args.PalletType.TareWeight + (args.UnitQuantity * args.Product.HandlingUnit.TareWeight)) & ".")
			End If

			args.Weight = args.PalletWeight - args.PalletType.TareWeight
			args.Weight = args.Weight - (args.UnitQuantity * args.Product.HandlingUnit.TareWeight)
			' A UnitQuantity of zero passes the tare check but makes this Decimal division throw.
			args.Weight = args.Weight / args.UnitQuantity

		Else

			args.Weight = args.Product.Weight

		End If

	End Sub

	''' <summary>
	''' Loads the pallet card format and label type if they are not loaded. When pack labels are
	''' wanted, it looks up the printer default for this user and label type; if none is found, it
	''' throws.
	''' </summary>
	Public Sub SetupPrinting(ByRef args As InwardsReceiptArgs)

		Try
			With args

				If .PalletCardFormat.ID <= 0 Then
					.PalletCardFormat = New PalletCardFormat(mSysArgs)
					.PalletCardFormat.OpenRecord(.PalletCardFormatId)
				End If

				If .LabelType.ID <= 0 Then
					.LabelType = New LabelType(mSysArgs)
					.LabelType.OpenRecord(.LabelTypeId)
				End If

				If .PrintPackLabel Then

					Dim lpdfa As New LabelPrinterDefaults.FilterArguments()
					lpdfa.AppUserId("=") = .AppUserId
					lpdfa.LabelTypeId("=") = .LabelTypeId

					Dim lpd = New LabelPrinterDefaults(mSysArgs)
					Dim tResult = lpd.OpenRecordByFilterArguments(lpdfa)
					If tResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New ApplicationException(tResult.ErrorMessage)
					End If

					tResult = Nothing

					.Printer = lpd

				End If

			End With

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' When the supplier specifies modules, those flagged DefaultForMarketStore are preferred, with
	''' all modules as the fallback; otherwise all modules are taken. With no modules at all, a
	''' default module is created and only SupplierModuleId is set. Otherwise SupplierModuleIds is
	''' set. SetupPlanting reads whichever one was filled.
	''' </summary>
	Public Sub SetupSupplierModule(ByRef args As InwardsReceiptArgs)

		Dim supplierModuleIds As List(Of Integer)
		Dim supplierModule As New SupplierModule(mSysArgs)

		Try

			Dim supplier As New Supplier()
			supplier.OpenRecord(args.Receipt.SupplierId)

			If supplier.SpecifySupplierModule Then
				supplierModuleIds = (From m In supplier.SupplierModules Where m.DefaultForMarketStore Select CInt(m.ID)).ToList()

				If supplierModuleIds.Count = 0 Then
					supplierModuleIds = (From supplierMods In supplier.SupplierModules Select CInt(supplierMods.ID)).ToList()
				End If
			Else
				supplierModuleIds = (From supplierMods In supplier.SupplierModules Select CInt(supplierMods.ID)).ToList()
			End If
			supplier = Nothing

			If supplierModuleIds.Count = 0 Then
				' no supplier module then must create a default one
				With supplierModule
					args.SupplierModuleId = .CreateNewSupplierModule(args.Receipt.SupplierId, args.Receipt.Supplier.SupplierCode, args.Receipt.Supplier.DescriptionField)
				End With
			Else
				args.SupplierModuleIds = supplierModuleIds
			End If

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Looks up plantings for the product's variety. With a list of supplier modules, it takes the
	''' first planting row whose module is in the list, or creates a planting for the first module
	''' if none matches. Without a list, it always creates a planting for SupplierModuleId.
	''' </summary>
	Public Sub SetupPlanting(ByRef args As InwardsReceiptArgs)

		Dim pl = New Planting(mSysArgs)
		Dim p = New Product(mSysArgs)

		Try
			Dim varietyId As Integer
			With p
				.OpenRecord(args.ProductId)
				varietyId = .VarietyId
			End With

			Dim arg = New Planting.FilterArguments()
			arg.VarietyId("=") = varietyId

			Dim plantingIds = CType(New Planting().FetchList(arg), DataTable)

			If Not args.SupplierModuleIds Is Nothing AndAlso args.SupplierModuleIds.Count > 0 Then
				' In this case there are multiple supplier modules, so we need to check the list of plantings to find the correct one
				For Each row As DataRow In plantingIds.Rows
					If args.SupplierModuleIds.Contains(CInt(row("SupplierModuleId"))) Then
						args.PlantingId = CInt(row("ID"))
						Exit For
					End If
				Next

				' The match test relies on PlantingId being zero or less on entry. A positive
				' value left from earlier is kept when no row matches.
				If args.PlantingId <= 0 Then
					' no planting with that supplier module then must create a default one
					With pl
						args.PlantingId = .CreateNewPlanting(varietyId, p.ProduceId, args.SupplierModuleIds.First(), Now())
					End With
				End If

			Else
				' In this case we have just one supplier module, so a planting is created for it
				With pl
					args.PlantingId = .CreateNewPlanting(varietyId, p.ProduceId, args.SupplierModuleId, Now())
				End With
			End If

		Catch ex As Exception

			Throw New ApplicationException(ex.Message)

		End Try

	End Sub

	''' <summary>
	''' Carries inputs and results between the step methods. Entity fields start as new unopened
	''' objects, so an ID of zero or less is how each step tells that it must load them itself.
	''' </summary>
	Public Class InwardsReceiptArgs
		Public ErrMsg As String = String.Empty
		Public Product As New Product
		Public Pallet As New Pallet
		Public Pack As New Pack
		Public Receipt As New InwardsReceipt
		Public PalletType As New PalletType
		Public LabelType As New LabelType
		Public PalletCardFormat As New PalletCardFormat
		Public Printer As New LabelPrinterDefaults
		Public SupplierId As Integer = 0
		Public ReceiptId As Integer = 0
		Public FacilityId As Integer = 0
		Public PalletIds As New List(Of Integer)
		Public PalletNumbers As New List(Of String)
		Public PalletNumber As String = String.Empty
		Public PackIds As New List(Of Integer)
		Public PackNumbers As New List(Of String)
		Public PackNumber As String = String.Empty
		Public Packs As New List(Of Pack)
		''' <summary>
		''' Stays Nothing unless SetupSupplierModule finds existing modules. SetupPlanting treats
		''' Nothing or an empty list as the single-module case.
		''' </summary>
		Public SupplierModuleIds As List(Of Integer)
		Public PalletTypeId As Integer = 0
		Public PalletQuantity As Integer = 0
		Public PalletWeight As Decimal = 0
		Public UnitQuantity As Integer = 0
		Public SupplierModuleId As Integer = 0
		Public PlantingId As Integer = 0
		Public BatchId As Integer = 0
		Public ProductId As Integer = 0
		Public PackDate As Date
		Public PackQuantity As Integer = 0
		Public Weight As Decimal = 0
		Public LabelTypeId As Integer = 0
		Public CustomerGroupId As Integer = 0
		Public PalletCardFormatId As Integer = 0
		Public PrintPalletCard As Boolean = False
		Public PrintPackLabel As Boolean = False
		Public AppUserId As Integer
		''' <summary>
		''' Filled by MovePacksToPallet, keyed by pallet number. Reusing the same args for the same
		''' pallets would make Dictionary.Add throw.
		''' </summary>
		Public PalletPacksMap As New Dictionary(Of String, IEnumerable(Of Integer))
		Public DeviceName As String = ""
	End Class

End Class
