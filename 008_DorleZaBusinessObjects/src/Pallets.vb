' Moves a list of packs onto a pallet, checks pallet and pack state against registry and session
' settings, and records each move as a TransPack on a transaction header. When no transaction is
' passed in, the method opens its own connection and transaction and is the only place that
' commits, rolls back or closes them, so a caller that supplies a transaction owns its outcome.
' Packs are loaded in batches, validated one at a time, and grouped by the pallet they currently
' sit on so those source pallets can be unpalletised. The header is processed only when this call
' created it. Instance caches of products, pack jobs, product-to-pallet-type rows and planting
' quality flags carry over between calls and are cleared only after a self-owned commit. The last
' three methods find the pallets that hold given packs and recalculate their pallet lines.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.Models.Classes.JSONClasses
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet : Inherits BaseBusinessClass : Implements IBulkTransactionClass

	''' <summary>
	''' Returns True on success. On failure it returns False with errmsg set, because every
	''' validation failure is thrown as an exception and caught at the end. validateOverfillQuantity
	''' is passed ByRef but is only read here.
	''' </summary>
	Public Function MovePacksToPallet(ByVal nPalletNumber As String,
		ByVal nPackNumbers As List(Of String),
		ByRef errmsg As String,
		Optional ByVal myDbTransaction As DbTransaction = Nothing,
		Optional ByVal myTransHeader As TransHeader = Nothing,
		Optional ByVal transferForReceiptPallet As Boolean = False,
		Optional ByVal isPartTip As Boolean = False,
		Optional ByVal packagingMaterialTransType As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.PackagingMaterialConsumption,
		Optional ByRef validateOverfillQuantity As Boolean = False,
		Optional ByVal overridePackedStatusValidation As Boolean = True,
		Optional ByVal overrideInstoreStatusValidation As Boolean = False,
		Optional ByVal useBulkMethods As Boolean = False,
		Optional ByVal overrideFacilityValidation As Boolean = False,
		Optional overrideFullStatusValidation As Boolean = False,
		Optional skipQuantityValidation As Boolean = False,
		Optional ByVal isPartDispatch As Boolean = False,
		Optional ByVal deviceName As String = "",
		Optional ByVal isPartUndispatch As Boolean = False,
		Optional ByVal transType As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.PalletisePack) As Boolean

		Dim tm As TransactionManager = Nothing
		Dim myDbConnection As DbConnection = Nothing
		Dim myTransEnded As Boolean

		Dim newTransHeader As Boolean
		' True when the caller supplied no transaction, which means this call owns the connection,
		' the transaction and their cleanup.
		myTransEnded = (myDbTransaction Is Nothing)
		' When the caller passes in a header, the TransPacks are added to it and this method does
		' not process it; the caller must do that.
		newTransHeader = (myTransHeader Is Nothing)
		Dim firstPack As Boolean
		' Counts the TransPacks created so far, so that only the first one can carry
		' FirstPackAdded.
		Dim paCount As Integer = 0

		' These caches are fields, so entries from earlier calls are reused when the caller owns
		' the transaction. They are reset to Nothing only after a self-owned commit, and a failure
		' leaves them as they are.
		If _productCache Is Nothing Then _productCache = New Dictionary(Of Integer, Product)
		If _packjobCache Is Nothing Then _packjobCache = New Dictionary(Of Integer, PackJob)
		If _supplierPackQualityCache Is Nothing Then _supplierPackQualityCache = New Dictionary(Of Integer, Boolean)
		If _productToPalletTypeCache Is Nothing Then _productToPalletTypeCache = New List(Of ProductToPalletType)
		Try
			If myTransEnded = True Then
				' CacheStart is paired with CacheObjectTypeCommit on success and with CacheDrop in
				' the Catch blocks, and both happen only when this call owns the transaction.
				SysArgs.ObjectEvents.CacheStart()
				myDbConnection = SysArgs.Db.CreateConnection()
				myDbConnection.Open()
				myDbTransaction = myDbConnection.BeginTransaction()
			End If
			Dim pallet As New Pallet(SysArgs, myDbTransaction)
			Dim methresult As IMethodResult

			If newTransHeader = True Then
				tm = New TransactionManager(SysArgs, myDbTransaction) With {.UseBulkMethods = useBulkMethods}
				' The header's transaction type defaults to PalletisePack and is tagged with
				' deviceName.
				myTransHeader = tm.CreateTransHeader(transType, deviceName)
			End If


			' Registry settings are read once, through the same transaction, before any pack is
			' examined.
			Dim registryWrapper = Registry.AppReg(SysArgs, myDbTransaction)
			Dim preventPalletisationOnCompletedPackruns As Boolean = registryWrapper.PreventPalletisationOnCompletedPackruns
			Dim validateProductToPalletTypeOnPalletisation As Boolean = registryWrapper.ValidateProductToPalletTypeOnPalletisation
			Dim defaultFieldPackQualityId As Integer = registryWrapper.DefaultFieldPackQualityId
			Dim preventBinOverFilling As Boolean = registryWrapper.PreventBinOverFilling
			Dim enableFieldPackQuality As Boolean = registryWrapper.EnableFieldPackQuality
			Dim allowMixedMaterialPallets As Boolean = registryWrapper.AllowMixedMaterialPalletsByDefault
			Dim enableOrderlineDispatching As Boolean = registryWrapper.EnableOrderlineDespatching()
			Dim applyIndicatorsOnPackMove As Boolean = registryWrapper.ApplyIndicatorsOnPackMove

			' load pallet details
			Dim palletFilter As New Pallet.FilterArguments
			palletFilter.PalletNumber("=") = nPalletNumber
			methresult = pallet.OpenRecordWithProperties(palletFilter, {"PalletStatusId", "ProductId", "FacilityId", "PalletTypeId", "AllowMixedMaterial", "CreatedDateTime"})

			If Not _productCache.ContainsKey(pallet.ProductId) Then
				Dim prod = New Product(SysArgs, myDbTransaction)
				Dim productFilter As New Product.FilterArguments
				productFilter.Id("=") = pallet.ProductId
				prod.OpenRecordWithProperties(productFilter, {"InwardsProduct"})
				_productCache.Add(pallet.ProductId, prod)
			End If

			Dim p2ptWrapper As ProductToPalletType = New ProductToPalletType(SysArgs, myDbTransaction)
			' The cache is keyed by the product and pallet type pair and is queried only on a
			' miss. A query that finds no row adds nothing, so a later call with the same pair
			' queries again.
			If Not _productToPalletTypeCache.Any(Function(x) x.ProductId = pallet.ProductId AndAlso x.PalletTypeId = pallet.PalletTypeId) Then
				Dim p2ptFilter As New ProductToPalletType.FilterArguments
				p2ptFilter.ProductId("=") = pallet.ProductId
				p2ptFilter.PalletTypeId("=") = pallet.PalletTypeId
				Dim productToPalletTypes = p2ptWrapper.ListAsProductToPalletTypesWithProperties(p2ptFilter, New List(Of String) From {"UnitsPerPallet", "PalletTypeId", "ProductId", "NettWeight"})
				_productToPalletTypeCache.AddRange(productToPalletTypes)
			End If

			If methresult.Result <> IMethodResult.MethodResultStatus.Success Then
				errmsg = "Could not find pallet record"
				Throw New Exception(errmsg)
			End If
			Dim isBin As Boolean = pallet.PalletType.IsBinPalletType
			Dim furtherMaterialsReceived As Boolean = False
			' This row belongs to the pallet's own product. It drives the pack-count overfill
			' check here and the bin weight check after the move.
			Dim productToPalletType As ProductToPalletType =
					_productToPalletTypeCache.Where(Function(x) x.PalletTypeId = pallet.PalletTypeId AndAlso
																x.ProductId = pallet.ProductId).FirstOrDefault
			If skipQuantityValidation = False Then
				If validateOverfillQuantity AndAlso productToPalletType IsNot Nothing Then
					' For example, a pallet holding 40 packs with 15 more requested gives 55. With
					' UnitsPerPallet at 50 this throws, unless the pallet type is a bin, which is
					' checked by weight later instead.
					Dim totalCount As Decimal = pallet.PackCount(False) + nPackNumbers.Count
					If totalCount > productToPalletType.UnitsPerPallet AndAlso isBin = False Then
						errmsg = "Product cannot be palletised. Cannot overfill pallet."
						Throw New Exception(errmsg)
					End If
				End If
			End If

			' Pallet IDs -2 and -3 skip the pallet and pack status checks, the same-status check,
			' the facility match and the product-to-pallet-type check below.
			Dim skipStatusCheck As Boolean = {-2, -3}.Contains(CInt(pallet.ID))

			' Determine whether the pallet has no packs yet.
			Dim palletPack As New Pack(SysArgs, myDbTransaction)
			Dim palletPackFilter As New Pack.FilterArguments
			palletPackFilter.PalletId("=") = CInt(pallet.ID)
			' True when the pallet held no packs before this call. It enables the handling unit
			' check only for non-empty pallets and sets FirstPackAdded.
			firstPack = (palletPack.RecordCount(palletPackFilter) = 0)

			' Groups packs by the pallet they are on now, so each source pallet is unpalletised
			' once with all of its packs.
			Dim PackCache As New Dictionary(Of Integer, List(Of Pack))
			Dim palletStatii As New List(Of Integer)
			Dim packstatii As New List(Of Integer)
			' The pallet's current status is captured here, and the list of allowed statuses is
			' appended once the lists below are final.
			Dim palletStatusErrorMessage As String = $"Pallet {nPalletNumber} is currently {DirectCast(pallet.PalletStatusId, PalletStatus.PalletStatusIndex).ToString}"
			' Placeholders {0} and {1} are filled per pack with its lookup field and status when a
			' pack fails the check.
			Dim packStatusErrorMessage As String = "Pack {0} is currently {1}"
			palletStatii.Add(PalletStatus.PalletStatusIndex.Instore)
			packstatii.Add(PackStatus.PackStatusIndex.Palletised)
			palletStatii.Add(PalletStatus.PalletStatusIndex.InStore)
			packstatii.Add(PackStatus.PackStatusIndex.InStore)
			palletStatii.Add(PalletStatus.PalletStatusIndex.Despatched)
			packstatii.Add(PackStatus.PackStatusIndex.Dispatched)
			' Received is accepted as well only when the caller asks to override in-store
			' validation.
			If overrideInstoreStatusValidation Then
				palletStatii.Add(PalletStatus.PalletStatusIndex.Received)
				packstatii.Add(PackStatus.PackStatusIndex.Received)
			End If
			' With pallets created in Packed status and the override off, the default lists are
			' cleared. Only Packed pallets and Pooled packs are then accepted, plus
			' PartialDispatched when orderline dispatching is on. With the override on, these
			' statuses are added to the defaults.
			If Application.SessionCache.PalletsCreatedInPackedStatus Then
				If overridePackedStatusValidation = False Then
					palletStatii.Clear()
					packstatii.Clear()
				End If
				palletStatii.Add(PalletStatus.PalletStatusIndex.Packed)
				packstatii.Add(PackStatus.PackStatusIndex.Pooled)
			End If

			If enableOrderlineDispatching Then
				palletStatii.Add(PalletStatus.PalletStatusIndex.PartialDispatched)
				packstatii.Add(PackStatus.PackStatusIndex.PartialDispatched)
			End If

			' For example, a single-entry list produces "status must be Packed.", while several
			' entries are joined with commas.
			If palletStatii.Count > 1 Then
				palletStatusErrorMessage = $"{palletStatusErrorMessage}, status must be one of the following: {String.Join(", ", palletStatii.Select(Function(s) DirectCast(s, PalletStatus.PalletStatusIndex).ToString))}."
			Else
				palletStatusErrorMessage = $"{palletStatusErrorMessage}, status must be {DirectCast(palletStatii(0), PalletStatus.PalletStatusIndex).ToString()}."
			End If

			If packstatii.Count > 1 Then
				packStatusErrorMessage &= $", status must be one of the following: {String.Join(", ", packstatii.Select(Function(s) DirectCast(s, PackStatus.PackStatusIndex).ToString))}"
			Else
				packStatusErrorMessage &= $", status must be {DirectCast(packstatii(0), PackStatus.PackStatusIndex).ToString()}."
			End If

			' A pallet status check that fails throws before any pack is read.
			If Not overrideFullStatusValidation AndAlso
				Not skipStatusCheck AndAlso
				Not palletStatii.Contains(pallet.PalletStatusId) Then
				errmsg = palletStatusErrorMessage
				Throw New Exception(errmsg)
			End If

			' The destination hold check runs whatever override flags are passed.
			If pallet.IsOnHold(PalletIndicatorType.HoldTypes.Undefined) Then
				errmsg = "Pallet is on hold, pallet indicator type must be removed to continue."
				Throw New Exception(errmsg)
			End If

			Dim pp2pt As ProductToPalletType = Nothing
			Dim productPacks As New List(Of Pack)

			Dim totalPackCount As Integer = 0

			' Pack numbers are queried in slices of Registry.PackDBBatchSize. For example, 250
			' numbers with a size of 100 read ranges 0–99, 100–199 and 200–249. Numbers with no
			' matching record add nothing, so they are neither moved nor reported.
			While totalPackCount < nPackNumbers.Count
				Dim currentBatchCount As Integer = nPackNumbers.Count - totalPackCount
				If currentBatchCount > Registry.PackDBBatchSize Then
					currentBatchCount = Registry.PackDBBatchSize
				End If
				Dim batch As List(Of String) = nPackNumbers.GetRange(totalPackCount, currentBatchCount)

				Dim packFilter As New Pack.FilterArguments
				packFilter.PackNumbers("=") = batch
				Dim plist = New Pack(SysArgs, myDbTransaction).
							ListAsPacksWithProperties(
								packFilter,
								{"PackNumber",
								 "ProductID",
								 "PackStatusID",
								 "PackJobID",
								 "PalletID",
								 "PlantingID",
								 "PackedOnDate",
								 "BestBeforeDate",
								 "DisplayUntilDate",
								 "PackedOrderLineID",
								 "BatchId",
								 "FacilityId",
								 "PickRateId",
								 "FieldPackQualityId"})
				productPacks.AddRange(plist)
				totalPackCount += currentBatchCount
			End While

			Dim distinctProductIDs As IEnumerable(Of Integer) = productPacks.Select(Function(p) p.ProductId).Distinct
			' Mixed-material checks run only when the registry does not allow mixed pallets by
			' default. Several products are rejected unless the pallet itself allows mixed
			' material, and then the pallet is validated against the first product found.
			If Not allowMixedMaterialPallets Then
				' Check All SiteProductIDs of retrieved Packs.
				If distinctProductIDs.Count > 1 AndAlso pallet.AllowMixedMaterial = False Then
					Throw New Exception("Error adding pack: pallet does not allow mixed materials.")
				End If
				If pallet.ValidateMixedMaterialPallet(pallet, distinctProductIDs.FirstOrDefault, allowMixedMaterialPallets).Result <> IMethodResult.MethodResultStatus.Success Then
					Throw New Exception("Error adding pack: pallet does not allow mixed materials.")
				End If
			End If

			' Collects each distinct pack job moved, so that its pallet indicators can be applied
			' once after the move.
			Dim adjustedPackJobs As New List(Of Integer)

			For Each pack As Pack In productPacks
				' load tmp pack
				Dim tmpPack As Pack = pack

				If methresult.Result <> IMethodResult.MethodResultStatus.Success Then
					errmsg = "Could not find pack record"
					Throw New Exception(errmsg)
				End If
				If Not _productCache.ContainsKey(tmpPack.ProductId) Then
					Dim prod = New Product(SysArgs, myDbTransaction)
					Dim packProductFilter As New Product.FilterArguments
					packProductFilter.Id("=") = pack.ProductId
					prod.OpenRecordWithProperties(packProductFilter, {"InwardsProduct"})
					_productCache.Add(tmpPack.ProductId, prod)
				End If
				' The pack job is loaded with PackrunID, which is copied onto the TransPack and
				' used for the completed-packrun check.
				If Not _packjobCache.ContainsKey(tmpPack.PackJobId) Then
					Dim pj = New PackJob(SysArgs, myDbTransaction)
					Dim packJobFilter As New PackJob.FilterArguments
					packJobFilter.Id("=") = pack.PackJobId
					pj.OpenRecordWithProperties(packJobFilter, {"PackrunID"})
					_packjobCache.Add(tmpPack.PackJobId, pj)
				End If


				If Not _productToPalletTypeCache.Any(Function(uow) uow.ProductId = tmpPack.ProductId AndAlso
				uow.PalletTypeId = pallet.PalletTypeId) Then
					Dim packP2ptFilter As New ProductToPalletType.FilterArguments
					packP2ptFilter.ProductId("=") = pack.ProductId
					packP2ptFilter.PalletTypeId("=") = pallet.PalletTypeId
					Dim productToPalletTypes = p2ptWrapper.ListAsProductToPalletTypesWithProperties(packP2ptFilter, New List(Of String) From {"UnitsPerPallet", "PalletTypeId", "ProductId", "NettWeight"})
					_productToPalletTypeCache.AddRange(productToPalletTypes)
				End If

				' After the loop this holds the row for the last pack's product. It is the
				' fallback for the bin weight check when the pallet's own product has no row.
				pp2pt = _productToPalletTypeCache.Where(Function(uow) uow.ProductId = tmpPack.ProductId AndAlso
															uow.PalletTypeId = pallet.PalletTypeId).FirstOrDefault()

				' Like pp2pt, this ends holding the value for the last pack processed.
				furtherMaterialsReceived = _productCache(tmpPack.ProductId).InwardsProduct

				If Not skipStatusCheck AndAlso Not packstatii.Contains(tmpPack.PackStatusId) AndAlso overrideFullStatusValidation = False Then
					errmsg = String.Format(packStatusErrorMessage, tmpPack.LookupField, DirectCast(tmpPack.PackStatusId, PackStatus.PackStatusIndex))
					Throw New Exception(errmsg)
				End If

				' Only packs that are already on a pallet (PalletId above 0) have their source
				' pallet checked for a hold.
				If tmpPack.PalletId > 0 AndAlso IsOnHold(tmpPack.PalletId, PalletIndicatorType.HoldTypes.Undefined) Then
					errmsg = $"Pallet {tmpPack.Pallet.LookupField} is on hold, pallet indicator type must be removed to continue."
					Throw New Exception(errmsg)
				End If

				'Prevent moving packs between pallets with different statuses when simplified status tracking configured.
				If Not isPartUndispatch AndAlso Application.SessionCache.PalletsCreatedInPackedStatus AndAlso Not skipStatusCheck AndAlso tmpPack.PalletId > 0 AndAlso Not overrideFullStatusValidation AndAlso tmpPack.GetPalletStatus() <> pallet.PalletStatusId Then
					errmsg = "Source and destination pallet must share the same status. Unable to move pack."
					Throw New Exception(errmsg)
				End If

				' *** Ensure that pack HandlingUnitTypes match ***
				If Application.SessionCache.PreventMixedHandlingUnitTypes AndAlso firstPack = False Then
					' The cached products may have been loaded under an earlier call's
					' transaction, so they are rebound before GetHandlingUnitType reads through
					' them.
					_productCache(pallet.ProductId).SetDbTransaction(myDbTransaction)
					_productCache(pack.ProductId).SetDbTransaction(myDbTransaction)
					If _productCache(pallet.ProductId).GetHandlingUnitType() <> _productCache(pack.ProductId).GetHandlingUnitType() Then
						errmsg = $"Cannot palletise pack. Pack handling unit type {_productCache(tmpPack.ProductId).HandlingUnitType.HandlingUnitTypeCode} does not match pallet handling unit type {_productCache(pallet.ProductId).HandlingUnitType.HandlingUnitTypeCode}."
						Throw New Exception(errmsg)
					End If
				End If

				' *** ENSURE THAT PACK FACILITY MATCHES PALLET FACILITY ***
				If overrideFacilityValidation = False AndAlso Not skipStatusCheck AndAlso tmpPack.FacilityId <> pallet.FacilityId Then
					errmsg = "Pack facility must match facility of destination pallet"
					Throw New Exception(errmsg)
				End If

				' Applies only to packs with PalletId -1, which are not on any pallet, and whose
				' pack job's PackrunStatus equals 2. A part tip bypasses it.
				If preventPalletisationOnCompletedPackruns AndAlso
				tmpPack.PalletId = -1 AndAlso
				_packjobCache(tmpPack.PackJobId).PackrunStatus = 2 AndAlso
				Not isPartTip Then

					errmsg = "Packrun is completed and pack cannot be palletised. Re-open packrun first"
					Throw New Exception(errmsg)
				End If

				If Not skipQuantityValidation AndAlso Not skipStatusCheck Then
					' Fails when no product-to-pallet-type row exists for the pack's product and
					' this pallet type. ProductCode is queried only to build the message, and any
					' existing errmsg text is appended.
					If validateProductToPalletTypeOnPalletisation AndAlso
					Not _productToPalletTypeCache.Any(Function(uow) uow.ProductId = pack.ProductId AndAlso
										uow.PalletTypeId = pallet.PalletTypeId) Then

						Dim productCodeFilter As New Product.FilterArguments
						productCodeFilter.Id("=") = pack.ProductId
						Dim productCode As String =
						RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New Product(SysArgs, myDbTransaction)).
							Select(Of Product)("ProductCode").
								Execute(productCodeFilter, False, False).
									AsEnumerable().Select(Function(dr) dr.NzStr("ProductCode")).FirstOrDefault

						errmsg = $"Product ({productCode}) cannot be palletised. Please set up the correct Product to Pallet Type " & errmsg
						Throw New Exception(errmsg)
					End If
				End If

				' *** ENSURE PACK IS NOT ALREADY ON PALLET ***
				If tmpPack.PalletId = CInt(pallet.ID) Then
					errmsg = "Cannot add Pack: Pack is already on this Pallet"
					Throw New Exception(errmsg)
				End If

				' Packs coming from another pallet are queued for unpalletising. Packs with
				' PalletId -1 are only added.
				If tmpPack.PalletId <> -1 Then
					If PackCache.ContainsKey(tmpPack.PalletId) = False Then
						PackCache.Add(tmpPack.PalletId, New List(Of Pack))
					End If
					PackCache(tmpPack.PalletId).Add(pack)
				End If

				' *** LOCAL BYREF TRANSACTION CODE *** START ***
				Dim myTransPack As TransPack = myTransHeader.CreateTransPack

				' A default field pack quality is applied only to packs without one, when the
				' feature is on and the default is non-zero. GetInternalPackQuality is called once
				' per planting and cached, and the result is copied onto the TransPack below.
				If pack.FieldPackQualityId <= 0 AndAlso enableFieldPackQuality AndAlso defaultFieldPackQualityId <> 0 Then
					If Not _supplierPackQualityCache.ContainsKey(pack.PlantingId) Then
						Dim field As Boolean = pack.GetInternalPackQuality
						_supplierPackQualityCache.Add(pack.PlantingId, field)
					End If

					If _supplierPackQualityCache(pack.PlantingId) = True Then
						pack.FieldPackQualityId = defaultFieldPackQualityId
					End If
				End If

				' Each TransPack copies the pack's loaded fields but carries the destination
				' pallet's ID.
				myTransPack.PackId = CInt(pack.ID)
				myTransPack.LookupField = pack.LookupField
				myTransPack.PlantingId = pack.PlantingId
				myTransPack.PackrunId = _packjobCache(pack.PackJobId).PackrunId
				myTransPack.PackedOnDate = pack.PackedOnDate
				myTransPack.BestBeforeDate = pack.BestBeforeDate
				myTransPack.ProductId = pack.ProductId
				myTransPack.PalletId = CInt(pallet.ID)
				myTransPack.PackStatusId = pack.PackStatusId
				myTransPack.PackedOrderLineId = pack.PackedOrderLineId
				myTransPack.PackJobId = pack.PackJobId
				myTransPack.BatchId = pack.BatchId
				myTransPack.FacilityId = pack.FacilityId
				myTransPack.DisplayUntilDate = pack.DisplayUntilDate
				' True only for the first TransPack, and only when the pallet was empty before
				' this call.
				myTransPack.FirstPackAdded = If(paCount = 0, firstPack, False)
				myTransPack.PickRateId = pack.PickRateId
				myTransPack.PackagingTransTypeId = CInt(packagingMaterialTransType)
				myTransPack.FieldPackQualityId = pack.FieldPackQualityId

				If adjustedPackJobs.Contains(pack.PackJobId) = False Then
					adjustedPackJobs.Add(pack.PackJobId)
				End If

				paCount += 1
			Next

			' Source pallets are unpalletised after every TransPack has been built but before the
			' header is processed. A False result aborts the whole move and prefixes its message.
			For Each packdict As KeyValuePair(Of Integer, List(Of Pack)) In PackCache
				If UnPalletisePacks(packdict.Key, packdict.Value, errmsg, False, myDbTransaction, "", transferForReceiptPallet,
									packagingMaterialTransType, overridePackedStatusValidation, overrideInstoreStatusValidation, isPartDispatch, False) = False Then
					errmsg = $"Failed to unpalletise {errmsg}"
					Throw New Exception(errmsg)
				End If
			Next

			' A header passed in by the caller is left unprocessed here.
			If newTransHeader Then
				Dim transactionManagerProcessObjects As New TransactionManagerProcessObjects(SysArgs, myDbTransaction, myTransHeader)
				tm.Process(transactionManagerProcessObjects)
			End If

			If transferForReceiptPallet Then
				methresult = ReceiptPalletInventoryAdjustment(pallet, False, firstPack, myDbTransaction)
				If methresult.Result <> IMethodResult.MethodResultStatus.Success Then
					errmsg = $"Error updating inventory: {methresult.ErrorMessage}"
					Throw New Exception(errmsg)
				End If
			End If

			' The bin check runs after the header is processed. The row for the pallet's own
			' product takes precedence, and pp2pt is used only when that row is missing. For
			' example, with NettWeight 400 and PackedQuantity(True) 420 it throws, which rolls
			' back the work when this call owns the transaction.
			If skipQuantityValidation = False Then
				If preventBinOverFilling Then
					If productToPalletType IsNot Nothing Then
						If isBin AndAlso Not _productCache(pallet.ProductId).InwardsProduct AndAlso pallet.PackedQuantity(True) > productToPalletType.NettWeight Then
							errmsg = "Product cannot be palletised. Cannot overfill bin."
							Throw New Exception(errmsg)
						End If
					ElseIf pp2pt IsNot Nothing Then
						If isBin AndAlso Not furtherMaterialsReceived AndAlso pallet.PackedQuantity(True) > pp2pt.NettWeight Then
							errmsg = "Product cannot be palletised. Cannot overfill bin."
							Throw New Exception(errmsg)
						End If
					End If
				End If
			End If


			' For each moved pack job, its indicators are applied to the pallet unless the pallet
			' already has that indicator type. palletIndicatorIds grows as indicators are set, so
			' a type shared by two pack jobs is applied only once.
			If applyIndicatorsOnPackMove Then
				Dim palletIndicatorIds As List(Of Integer) = pallet.PalletToPalletIndicators.AsEnumerable().Select(Function(x) x.PalletIndicator.PalletIndicatorTypeId).ToList()
				For Each packjobId As Integer In adjustedPackJobs
					Dim packjobPalletIndicatorsToApply As Dictionary(Of Integer, Integer) = PackJobPalletIndicator.LoadPackjobPalletIndicatorsWithType(SysArgs, packjobId)
					For Each indicator In packjobPalletIndicatorsToApply
						If palletIndicatorIds.Contains(indicator.Value) Then
							'Indicator already applied to pallet
							Continue For
						End If
						pallet.SetPalletIndicator(New List(Of Integer) From {CInt(pallet.ID)}, indicator.Value, indicator.Key, False, True, myDbTransaction)
						palletIndicatorIds.Add(indicator.Value)
					Next
				Next
			End If

			' The commit and cache reset happen only when this call opened the transaction; a
			' caller's transaction stays open.
			If myTransEnded = True Then
				myDbTransaction.Commit()
				myDbTransaction = Nothing
				SysArgs.ObjectEvents.CacheObjectTypeCommit()
				_productCache = Nothing
				_packjobCache = Nothing
				_productToPalletTypeCache = Nothing
				_supplierPackQualityCache = Nothing
			End If
			Return True
		Catch argex As ArgumentException
			' A caller-supplied transaction is not rolled back here; the caller decides its
			' outcome from the False result and errmsg.
			If Not myDbTransaction Is Nothing Then
				If myTransEnded = True Then myDbTransaction.Rollback()
			End If
			If myTransEnded = True Then SysArgs.ObjectEvents.CacheDrop()
			errmsg = argex.Message
			Return False

		Catch ex As Exception
			If Not myDbTransaction Is Nothing Then
				If myTransEnded = True Then myDbTransaction.Rollback()
			End If
			If myTransEnded = True Then SysArgs.ObjectEvents.CacheDrop()
			errmsg = ex.Message
			Return False

		Finally
			' The connection is closed only when it was opened by this call, on success and on
			' failure alike.
			If Not myDbConnection Is Nothing Then
				If myTransEnded = True Then myDbConnection.Close()
			End If
		End Try

	End Function

	''' <summary>
	''' Recalculates lines for this pallet's own ID using the transaction the object was built with.
	''' </summary>
	Public Function RecalculatePalletLines() As IMethodResult
		Return RecalculatePalletLines(CInt(ID), mDbTransaction)
	End Function

	''' <summary>
	''' Pack IDs are looked up 500 at a time. DISTINCT applies per batch, so a pallet spanning
	''' batches can appear more than once. An empty result returns Success without recalculating.
	''' </summary>
	Public Function RecalculatePalletLinesByPackIds(ByVal packIds As List(Of Integer)) As IMethodResult
		Dim palletIds As New List(Of Integer)
		For Each packBatch In packIds.InBatches(500)
			palletIds.AddRange(FetchPackPalletIds(packBatch.ToList))
		Next
		If palletIds.Count > 0 Then
			Return RecalculatePalletLines(palletIds)
		Else
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If
	End Function

	''' <summary>
	''' Returns the PalletID of each given pack, de-duplicated within this call, read through the
	''' object's current transaction.
	''' </summary>
	Private Function FetchPackPalletIds(ByVal packIds As List(Of Integer)) As List(Of Integer)
		Dim sql = "
			SELECT DISTINCT PalletID
			FROM Pack
		"
		Dim myCrit As New Pack.FilterArguments
		myCrit.Ids("=") = packIds
		Using myCmd As DbCommand = CreateCommand(SysArgs, mDbTransaction, myCrit, sql, CreateWhereFromArrayList(myCrit), String.Empty, "")
			Return ExecuteDataTable(SysArgs, mDbTransaction, myCmd).AsEnumerable().Select(Function(dr) dr.NzInt("PalletID")).ToList()
		End Using
	End Function
End Class
