Imports System
''' <summary>
''' Ids and option values shared by the DorleZa parts. Where a business object's own index enum holds the same
''' id (TransType, PackStatus, PalletStatus, OrderStatus, OrderUnitType, PaymentMethod, PaymentRunStatus, ReworkResult,
''' InwardsReceiptType, PackrunCreationFrequency, ChargeMethod), the value is taken from it; ids that no code states
''' are numbered after the known ones.
''' </summary>
Public Class DorleZaConstants

#Region "ChargeMethodIndex"
    Public Enum ChargeMethodIndex
        OOTCalculation = 8
    End Enum
#End Region

#Region "CreditType"
    Public Enum CreditType
        CustomerDamaged = 4
        MarketReturn = 5
    End Enum
#End Region

#Region "EmptyContainerTransactionTypeIndex"
    Public Enum EmptyContainerTransactionTypeIndex
        CreateNewBins = 1
    End Enum
#End Region

#Region "InwardsReceiptTypeIndex"
    Public Enum InwardsReceiptTypeIndex
        Farm = 4
        FromSite = 5
        FromSupplier = 2
        Preprinted = 6
    End Enum
#End Region

#Region "LabelTypeFormatIndex"
    Public Enum LabelTypeFormatIndex
        BestBefore = 1
        DRLMap = 2
        DRLMapWithPackedDates = 3
        JandBCount = 4
        JandBWeight = 5
        MrsFields = 6
        MrsFieldsPackedDates = 7
        NZGAP = 8
        NZGAPWithoutCode = 9
        Packed = 10
        Simple = 11
        Weck = 12
        WeckOriginal = 13
        WeckWithPackedDates = 14
        WeckWithPackedDatesOriginal = 15
    End Enum
#End Region

#Region "MarketUserDefined"
    ''' <summary>
    ''' PalletMarket.UserDefined: zero marks a market computed from the stock on the pallet.
    ''' </summary>
    Public Enum MarketUserDefined
        Stock = 0
    End Enum
#End Region

#Region "OrderStatusIndex"
    Public Enum OrderStatusIndex
        Archived = 2
        Cancelled = 4
    End Enum
#End Region

#Region "OrderTypeIndex"
    ''' <summary>
    ''' Order types, stored as Order.OrderTypeID. Pallet_Sell, with which Pallet.DispatchPallets despatches a sale's
    ''' pallets, is the sale order (OrderType.OrderTypeIndex.Sale, 1) that Order.CreateNewSaleOrder writes.
    ''' </summary>
    Public Enum OrderTypeIndex
        Pack_Prod_Transfer = 6
        Pack_Sell = 7
        Pallet_Return = 8
        Pallet_Sell = 1
        SupplierOrder = 10
    End Enum
#End Region

#Region "OrderUnitTypeIndex"
    Public Enum OrderUnitTypeIndex
        CaseUnits = 5
        Fruit = 6
        KG = 1
        Pack = 3
        Packs = 7
        Pallets = 8
        units = 9
        UnitsPerPallet = 10
        Weight = 11
        WeightUnits = 12
    End Enum
#End Region

#Region "PackStatusIndex"
    ''' <summary>
    ''' Pack status ids (Pack.PackStatusId), valued as PackStatus.PackStatusIndex; the statuses it has no
    ''' member for are numbered after it.
    ''' </summary>
    Public Enum PackStatusIndex
        Allocated = 11
        BulkPalletDespatched = 17
        Deleted = 4
        Despatched = 3
        InStore = 2
        IsDespatched = 3
        Packed = 1
        ReadyToTip = 18
        Returned = 14
        ReturnedToPackRun = 19
        Tipped = 7
        WriteOff = 6
        WrittenOff = 6
    End Enum

    ''' <summary>PackStatusIndex under the names that some callers use.</summary>
    Public Enum PackStatusType
        InStore = PackStatusIndex.InStore
        Packed = PackStatusIndex.Packed
    End Enum
#End Region

#Region "PackrunCreationFrequencyIndex"
    Public Enum PackrunCreationFrequencyIndex
        Daily = 1
    End Enum
#End Region

#Region "PalletStatusIndex"
    ''' <summary>
    ''' Pallet status ids (Pallet.PalletStatusId), valued as PalletStatus.PalletStatusIndex; the statuses it has no
    ''' member for are numbered after it. Provisional, the status ReinstatePackHelper gives a reinstated pallet, is
    ''' InStore, the status moving the packs back onto it requires.
    ''' </summary>
    Public Enum PalletStatusIndex
        Allocated = 8
        InStore = 1
        Onhold = 16
        Packed = 7
        PartDispatch = 17
        Provisional = InStore
        ReadyToTip = 19
        Unlabelled = 20
        XFacilityDespatchError = 21
    End Enum

    ''' <summary>PalletStatusIndex under the names that some callers use.</summary>
    Public Enum PalletStatusType
        InStore = PalletStatusIndex.InStore
        Packed = PalletStatusIndex.Packed
        PartDispatch = PalletStatusIndex.PartDispatch
    End Enum
#End Region

#Region "PaymentMethodIndex"
    Public Enum PaymentMethodIndex
        KG = 2
        Unit = 3
    End Enum
#End Region

#Region "PaymentRunStatusIndex"
    Public Enum PaymentRunStatusIndex
        Current = 1
        Future = 4
        Processed = 3
        Unprocessed = 6
    End Enum
#End Region

#Region "ReworkResultIndex"
    Public Enum ReworkResultIndex
        Downgrade = 2
        NotProcessed = -1
        Reinstate = 4
    End Enum
#End Region

#Region "SupplierDeductionsSummaryGroupByCriteriaIndex"
    ''' <summary>
    ''' Grouping of the supplier deductions summary; the report names the same values with the "fp" prefix.
    ''' Anything else groups by payment run.
    ''' </summary>
    Public Enum SupplierDeductionsSummaryGroupByCriteriaIndex
        fpSupplierDeductionsSummaryGroupByPaymentRun = 0
        Deduction = 1
        ChargeMethod = 2
        Supplier = 3
        SupplierModule = 4
        fpSupplierDeductionsSummaryGroupByDeductionType = Deduction
        fpSupplierDeductionsSummaryGroupByChargeMethod = ChargeMethod
        fpSupplierDeductionsSummaryGroupBySupplier = Supplier
        fpSupplierDeductionsSummaryGroupBySupplierModule = SupplierModule
    End Enum
#End Region

#Region "TransTypeIndex"
    ''' <summary>
    ''' Transaction types, stored as TransHeader.TransTypeId. Members named as in TransType.TransTypeIndex keep its
    ''' values and a "TTnn_" member is nn (but for TT28_ and TT32_, below); for the other members no code states the
    ''' stored id, so they are numbered from 100 and members spelt alike (Dispatch/Despatch, with or without "_") share
    ''' one value. CreatePallet and
    ''' CreatePacks, which Pallet.CreateNewPallet and Pack's receipting use, are the NewPallet and NewPack that
    ''' TransactionManager.Process handles; so is PackRunClosed, with which Pallet.CreateNewPallets makes a receipt's
    ''' pallets. Receipt (the receipt importer's and InwardsReceipt's packs moved onto pallets) is PalletisePack,
    ''' and ReceivePalletsToFacility (ReceiptPalletToFacility's pallets and packs linked to the receipt and put in
    ''' its facility) is NewReceipt.
    ''' ReinstatePalletsOnScreen and ReinstatePacksOnScreen, whose trans pallets and
    ''' packs ReinstatePackHelper hands over for bulk insert, are the BulkInsertTransactionRecords that does it;
    ''' ReturnInwardsPallet and ReturnInwardsPack, StockReturnHelper's returned pallets and packs, are the
    ''' ReturnInwardsPalletTransaction and ReturnInwardsPackTransaction that return them.
    ''' Add_Pack, which Pack.CreatePacks and CopyPack use, is NewPack too.
    ''' Locate, which Pallet.ApplyPalletLocation uses, is LocatePallet; NewPallet is TransType's PalletCreation, whose details the pallet enquiry (TransHeader.GetOutwardsTransDetailsDatasource) reads.
    ''' AddToReworkRun
    ''' (Pack.AddPackToReworkRun) is the ReworkPack that Process_ReworkPack checks for, and PalletReworkPallet, which
    ''' Process sends to that handler, is ReworkPack too. PalletsRework (Pallet.ReworkPallet) is the PalletTypeRework that
    ''' Process handles. AmendPalletWeight (Pallet.UpdateWeight, a pallet's gross weight spread over its packs) is the
    ''' PalletDespatchWeightAdjustment that Process sends to Process_PalletWeightAdjustment as a gross weight.
    ''' CreateOrAmendPalletTemperature and RemovePalletTemperatureValue (Pallet.CreatePalletTemperatures) are the
    ''' PalletTemperatureChange and PalletDespatchTemperature that Process sends to Process_ChangePalletTemperature,
    ''' which writes a pallet's temperature of a type, or removes it for the second (its [remove] flag).
    ''' TipBin (Pallet.TipPalletsToPackrun) and Tip_Pallet, for which the bin tip handlers record the packrun on the bin,
    ''' are TransType's BinTipped (4), whose time the packrun's tipped bins read. BulkPackReturnProduct, the tipped bins' packs
    ''' (Pallet.TipPalletsToPackrun), is the PackUngrade that Process sends to the pack tip handlers (each pack's status, weight
    ''' and pallet as given, the packrun queued).
    ''' TT28_DespatchPallet and TT32_UndespatchPallet (Pallet.DespatchScannedPallet, the data service's DespatchPallet and
    ''' UndespatchPallet) are DespatchPallet and UndespatchPallet, which DispatchPallets tells apart. DespatchPallet, whose
    ''' handler Process_PalletDespatch despatches a pallet only for PalletDispatch and its packs only for BulkPalletDespatch
    ''' (or DespatchLine), is PalletDespatch, and so is BulkPalletDespatch; UndespatchPallet is PalletDespatchPallet, which
    ''' Process sends to the same handler, where any other type undespatches the pallet and its packs.
    ''' PayrollExportPack (Pack.ExportPacksToPayroll, the payroll exports' packs marked exported) is the
    ''' PayrollId_export that Process_PayrollExport handles.
    ''' PackIntoInventory, with which Pack.CreatePack makes the packs that WebApiInventoryImporter
    ''' imports, is NewPack; InventoryTransfer, with which the importer moves them onto their pallet
    ''' (Pallet.MovePacksToPallet), is PalletisePack; so is CreateInventory, with which FreshPackKiwiPalletProcess moves
    ''' the packs it imports onto their pallet.
    ''' ScanPalletOntoTruck (TruckLoadPallet's loading of pallets) is the LoadTruck that puts them on the truck load, and
    ''' RemovePalletFromTruck (TruckLoadPallet.RemovePalletFromTruck) the UnLoadTruck that records their removal.
    ''' UseScrapPacks and NotUsed, on whose header the data service's part tips (SplitPallet, SplitBin) move packs onto a new
    ''' pallet (Pallet.MovePacksToPallet), are the PalletisePack that moves them.
    ''' ProcessReworks (ReworkRun.ProcessReworkOperation, a rework run pack's result and its pack's status) is the ReworkPack
    ''' whose handler records a result other than NotProcessed; PackDowngrade (Pack.ReworkPacks for a pallet's bulk downgrade
    ''' or waste) is the PackRework that rewrites the packs' product and dates. UnPalletisePack (Pallet.UnPalletisePack(s),
    ''' packs taken off their pallet) is the PalletUnPalletise for which the bulk palletise handler clears the pack's pallet.
    ''' MoveStock (Pallet.CreateAndDespatchPartPallet, a market store sale's packs moved onto a new pallet that is despatched)
    ''' and DespatchRollUpPallet, which Pallet.CreateAndDespatchRollUpPallet reads as TrolleyDespatch (whole pallets of such a
    ''' sale despatched), are the RollupPallet that Process sends to Process_PalletDespatch, which despatches the pallet and
    ''' rolls it up, and whose packs it despatches onto their trans pack's pallet as an OutstoreUnallocateDespatch.
    ''' UndespatchRollUpPallet, which CreateAndDespatchRollUpPallet reads as TrolleyDespatchReversal (such pallets taken back), is
    ''' the UndespatchPallet that undespatches them and their packs in the same handler.
    ''' MixPallet (Pallet.ApplyAllowMixedMaterials, the tablet's allow-mixed switch) is the AllowMixedMaterial that Process
    ''' sends to Process_AllowMixedMaterials.
    ''' DeletePack, which Process sends to Process_PackDelete, is the PackDelete that Pack.DeletePacks writes.
    ''' </summary>
    Public Enum TransTypeIndex
        ActivatePack = 100
        Add_Pack = NewPack
        AddToReworkRun = ReworkPack
        AdjustmentPackagingRunPackagingMaterial = 103
        AdjustmentSalesMaterial = 104
        AdjustPack = 105
        AllocatePackToIssue = 106
        AllocatePallet = 107
        ALLOCATEPALLET_PACKRUN_BULK = 108
        ALLOCATEPALLET_PACKRUN_TRAYED = 109
        AllocateStockToIssue = 110
        AllowMixedMaterial = 36
        ALLTIP = 111
        AmendPackaging = 112
        AmendPallet = 113
        AmendPalletLineWeight = 114
        AmendPalletNETWeight = 115
        AmendPalletWeight = PalletDespatchWeightAdjustment
        BinDeletion = 2
        BinReceipt = 3
        BinReturn = 117
        BinTip = 118
        BinTipped = 4
        BinTipReversal = 119
        BulkInsertTransactionRecords = 120
        BulkPackReturnProduct = PackUngrade
        BulkPalletDespatch = PalletDespatch
        ChangeBinDetails = 123
        ChangeInternalPicker = 124
        ChangePalletOwner = 125
        ChangePalletType = 126
        CombinedReceipt = 127
        CombinedTip = 128
        CombinedTipReversal = 129
        CompleteDespatchPack = 130
        CompleteDespatchPallet = 131
        CompletePackBulk = 132
        CompletePallet = 133
        CompleteReceiptBulk = 134
        CreateCustomerDespatch = 135
        CreateEmptyBin = 136
        CreateIntercoDespatch = 137
        CreateOrAmendPalletTemperature = PalletTemperatureChange
        CreateInventory = PalletisePack
        CreatePackaging = 140
        CreatePacks = NewPack
        CreatePallet = NewPallet
        CreditDeletePallet = 143
        CreditDespatch = 144
        CreditMarket = 145
        CreditNote = 146
        CreditNoteDeletion = 39
        CreditNotePalletCreation = 147
        CreditPalletRework = 148
        CreditUnDespatch = 149
        DeAllocatePackToIssue = 150
        DeAllocateStockToIssue = 151
        Debit = 152
        DebitedReturnTransfer = 153
        DebitMarket = 154
        DebitNoteCreation = 155
        DebitNotePalletCreation = 156
        DebitPallets = 157
        DeductForInwardsReceiptPallets = 158
        DeleteBin = 159
        DeleteBulkInsertTransactionRecords = 160
        DeleteDespatch = 161
        DeletePack = PackDelete
        DeletePackaging = 163
        DeletePallet = 164
        DeleteReceipt = 165
        DematPalletLoadCreation = 166
        DematPalletLoadDeletion = 167
        DESPALL = 168
        Despatch = 169
        DespatchAdvice = 170
        DespatchAllocate = 171
        DespatchAllocatePartPack = 172
        DespatchAllocatePartPallet = 173
        DespatchDeallocate = 174
        DespatchDeletion = 175
        DespatchDirectDespatch = 176
        DespatchLine = 177
        DespatchPackaging = 178
        DespatchPackToCustomer = 179
        DespatchPackToDamaged = 180
        DespatchPallet = PalletDespatch
        DESPATCHPALLETCASUAL = 182
        DESPATCHPALLETTRAY = 183
        DespatchReinstate = 184
        DespatchRollUpPallet = RollupPallet
        DespatchUnAllocatePartPallet = 186
        DespatchUnPallet = 187
        DismantlePalletPartReturn = 188
        DispatchOrder = 189
        ExportLabelMissing = 190
        ExportLabelPrinted = 191
        FieldPackQualityUpdate = 67
        FinalisedTransfer = 192
        HandlingUnitAddedRemovedFromPallet = 193
        HandlingUnitPalletised = 194
        HandlingUnitRemovedFromPallet = 195
        HandlingUnitReworkedStore = 196
        HandlingUnitStoreReworked = 197
        IncreaseHandlingUnitSummary = 198
        InventoryAdjustment = 199
        InventoryCreation = 200
        InventoryTransfer = PalletisePack
        InwardsLoad = 202
        InwardsPalletCreation = 203
        InwardsReceiptComplete = 204
        IssuePack = 205
        IssuePallet = 206
        LinePickTransfer = 207
        LoadTruck = 208
        Locate = LocatePallet
        LocatePallet = 37
        ManuallyReceiptPalletsAtReceiptOrHub = 210
        MarketAdjustment = 211
        MarketAdjustmentDeletion = 212
        MixPallet = AllowMixedMaterial
        MoveDespatch = 214
        MovedPallet = 215
        MovePacks = 216
        MovePacksOnScreen = 217
        MovePackToPallet = 218
        MoveStock = RollupPallet
        MoveVariations = 220
        NewBin = 221
        NewCreditNote = 222
        NewDebitNote = 223
        NewPack = 224
        NewPackaging = 225
        NewPallet = PalletCreation
        NewReceipt = 227
        NewSupplyPack = 228
        NewSupplyPackaging = 229
        NotSpecified = 230
        OutstoreSold = 231
        OutstoreUnallocateDespatch = RollupPallet
        PackaAdjust = 233
        PackaAdjustPlanting = 234
        PackAdd = 235
        PackAddedRemovedFromPallet = 236
        PackagingDespatch = 237
        PackagingGoodsInward = 238
        PackagingMaterialConsumption = 239
        PackagingMaterialReceipt = 240
        PackagingPackrunUsage = 241
        PackagingSeedBatch = 242
        PackAllocate = 243
        PackChangePack = 244
        PackCreation = 15
        PackCreditCreation = 245
        PackCreditDeletion = 246
        PackDeallocate = 247
        PackDelete = 27
        PackDeletion = 248
        PackDepalletise = 249
        PackDespatch = 21
        PackDespatchCreation = 250
        PackDespatchDeletion = 251
        PackDowngrade = PackRework
        PackIntoInventory = NewPack
        PackModify = 254
        PackPack = 255
        PackPackProductIssue = 256
        PackPalletise = 18
        PackPalletised = 257
        PackPickRateUpdate = 68
        PackProductIssue = 258
        PackReceipt = 259
        PackReceiptUpdate = 260
        PackRegrade = 261
        PackReinstate = 262
        PackRelabel = 263
        PackRemovedFromPallet = 264
        PackReturn = 32
        PackReturnToHost = 265
        PackRework = 28
        PackReworkedOnPallet = 266
        PackReworkedStore = 267
        PackrunAllocate = 268
        PackRunClosed = NewPallet
        PackrunDeallocate = 270
        PackRunOffLine = 271
        PackRunTip = 272
        PacksMovedBySingleScanning = 273
        PackStatusChange = 274
        PackToPallet = 275
        PackTransfer = 276
        PackUngrade = 277
        PackUnProcess = 278
        PackWeight = 279
        PackWriteOff = 26
        PaletteUndo = 280
        PalletAllocate = 281
        PalletAllocated = 282
        PalletCreation = 17
        PalletDeallocated = 283
        PalletDeletion = 284
        PalletDematLoad = 285
        PalletDespatch = 29
        PalletDespatchCreation = 286
        PalletDespatchDeletion = 287
        PalletDespatchPallet = 288
        PalletDespatchReinstate = 289
        PalletDespatchTemperature = 290
        PalletDespatchTreatment = 291
        PalletDespatchWeightAdjustment = 292
        PalletDispatch = 29
        PalletisationCharge = 293
        PalletisationUncharge = 294
        PalletisationVarianceCharge = 295
        PalletisePack = 296
        PalletLocation = 297
        PalletOnarrivalTreatment = 298
        PalletPackrunAllocation = 79
        PalletPackrunReverse = 299
        PalletPackweightAdjustment = 300
        PalletQualityInspection = 301
        PalletQualityInspectionDeletion = 302
        PalletReceipt = 303
        PalletReturnToHost = 304
        PalletReworkPallet = ReworkPack
        PalletReworkTreatment = 306
        PalletTemperatureChange = 307
        PalletTipped = 308
        PalletTreatment = 309
        PalletTreatmentDelete = 310
        PalletTreatmentEnd = 311
        PalletTypeRework = 58
        PalletUnPalletise = 312
        PalletWeight = 313
        PalletWriteOff = 43
        PartialPalletReturn = 314
        PartialReturn = 315
        PayrollExportPack = PayrollId_export
        PayrollId_export = 317
        PickRate = 318
        PoolHandlingUnitStoreReworked = 319
        PoolPackReworkedOnPallet = 320
        PoolPackReworkedStore = 321
        PrintJob = 322
        ProcessingLineScaleProduction = 323
        ProcessingLineSerialProduction = 324
        ProcessPackaging = 325
        ProcessReworks = ReworkPack
        ProduceDespatch = DESPALL
        ProduceDespatchCancel = DespatchDeallocate
        ProductReceipt = 329
        ptPackagingMaterialReceipt = 330
        Re_Activate_Pack = 331
        ReAssignPack = 332
        Receipt = PalletisePack
        ReceiptAmendment = 11
        ReceiptBin = 334
        ReceiptPackaging = 335
        ReceiptSupplyPackaging = 336
        ReceiveInwardsRecieptTransaction = 337
        ReceivePalletsToFacility = NewReceipt
        ReinstatePack = 339
        ReinstatePacksOnScreen = BulkInsertTransactionRecords
        ReinstatePalletLine = 341
        ReinstatePalletsOnScreen = BulkInsertTransactionRecords
        RemoveCreditPacks = 343
        RemoveDebitPacks = 344
        RemoveFromReworkRun = 345
        RemoveIndicatorFromPallet = 346
        RemovePalletTemperatureValue = PalletDespatchTemperature
        RemovePalletFromTruck = UnLoadTruck
        Repack_Pallet = 349
        RepackHandlingUnitStore = 350
        Retip_Pack = 20
        RetipPack = 20
        ReturnInwardsPack = ReturnInwardsPackTransaction
        ReturnInwardsPackTransaction = 352
        ReturnInwardsPallet = ReturnInwardsPalletTransaction
        ReturnInwardsPalletTransaction = 354
        ReturnPack = 355
        ReturnPackReversal = 356
        ReturnPallets = 357
        ReturnSupplyPack = 358
        ReturnSupplyPackaging = 359
        ReworkPack = 40
        ReworkResult = 360
        RollupPallet = 361
        SalesOrderAllocateUpliftPallets = 362
        ScanPackstocktake = 363
        ScanPalletOntoTruck = LoadTruck
        ScanPreweighPack = 365
        ScanPreweighPallet = 366
        SeedBatchPutOut = 367
        SellSold = 368
        SetIndicatorOnPallet = 369
        SetPalletToError = 370
        SetPalletToField = 371
        ShipUnits = 372
        SortPack = 373
        SplitPack = 374
        SplitPackReverse = 375
        StockTakeAdjustmentPackaging = 376
        StockToDispatch = 377
        SupplyGrainger = 378
        Tip_Pallet = BinTipped
        TipBin = BinTipped
        Tipping = 381
        TipWholeBin = 382
        Transfer = 383
        TransferToNewPallet = 384
        TransferToPack = 385
        TrolleyDespatch = RollupPallet
        TrolleyDespatchReversal = UndespatchPallet
        TruckLoadCreation = 388
        TruckLoadDeletion = 389
        TT17_CreateBin = 17
        TT28_DespatchPallet = DespatchPallet
        TT32_UndespatchPallet = UndespatchPallet
        TT49_CreateReworkBin = 49
        UnAllocatePallet = 390
        UnallocatePartPallet = 391
        UnallocateStock = 392
        UndespatchPallet = PalletDespatchPallet
        UndespatchPartPallet = 394
        UndespatchRollUpPallet = TrolleyDespatchReversal
        UnLoadTruck = 396
        Unpack = 397
        UnpackReversal = 398
        UnPalletisePack = PalletUnPalletise
        UnreceiptBin = 13
        UntipPack = 34
        UntipPallet = 400
        UpdatePackWeight = 401
        UpdatePicker = 64
        UpgradePack = 402
        UpliftFromDespatch = 403
        UseScrapPacks = PalletisePack
        WeightAdjustment = 405
        Write_Off_Pack = 406
        Write_Off_Unpalletise = 407
        WriteOffMixedPackaging = 408
        WriteOffPack = 406
        WriteOffPackaging = 409
        ' Values not given by any caller; numbered on from 410.
        AdjustToBatch = 410
        AdjustToFromContract = 411
        AdjustToInwards = 412
        AdjustToPricing = 413
        AutoPalletTransferDespatch = 414
        ChangeDespatchStatus = 415
        CreditAdjustment = 416
        CreditAdjustmentReversed = 417
        CreditReceived = 418
        CreditReceivedReversed = 419
        Deselect = 420
        DespatchChanged = 421
        DespatchReversed = 422
        DespatchVoucher = 423
        DirectToStock = 424
        DirectToStockReversed = 425
        FromFilling = 426
        FromFillingReversed = 427
        FromPurchases = 428
        FromWashing = 429
        FromWashingReversed = 430
        PackagingAdjusted = 431
        PalletsRework = PalletTypeRework
        Pick = 433
        PickDiscarded = 434
        PickReversed = 435
        ReworkRemoveFromPackrun = 436
        ReworkRemoveFromPackrunDiscarded = 437
        ReworkRemoveFromPackrunLeftInField = 438
        ReworkRunPackCreatedNegative = 439
        ReworkRunPackCreatedPositive = 440
        Tip1to1Adjustment = 441
        TippedOut = 442
        ToWashing = 443
        ToWashingReversed = 444
        TransPack1to1 = 445
        ReturnToSupplier = 446
        ReceiptPallet = 447
        NotUsed = PalletisePack
    End Enum
#End Region

End Class
