' Creates, copies, reactivates, retips and writes off packs by filling one or more TransPack
' records under a TransHeader of a chosen transaction type and passing it to
' TransactionManager.Process. When no DbTransaction is supplied, a method opens its own
' connection, starts the object-event cache and a transaction, then commits and calls
' CacheObjectTypeCommit on success or calls CacheDrop and rolls back on failure; a supplied
' transaction is left for the caller to commit or roll back. New packs get their number from
' GeneratePackNumbers, one number per pack. Failures come back through the ByRef errmsg together
' with a False or failed IMethodResult rather than as exceptions.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Batch.BatchCreationRule

Partial Public Class Pack
  Inherits Torvovia.Core.BaseBusinessClass

#Region "Public Methods"

  ''' <summary>
  ''' Creates a single pack for a facility that is not linked to a packrun, pack job, pallet or
  ''' despatch (those ids are written as -1) and returns it through objPack. The facility is opened
  ''' first and must have a PackerId above zero; both checks return False before any connection or
  ''' transaction exists, so nothing needs undoing.
  ''' </summary>
  Public Function CreateReceiptedPacks(plantingId As Integer, batchId As Integer, productId As Integer, packDate As Date,
                                facilityId As Integer, ByRef errmsg As String, ByRef objPack As Pack, packWeights As Decimal,
                                receiptedDate As Date, packstatus As PackStatus.PackStatusIndex,
                                Optional MyDbTransaction As DbTransaction = Nothing) As Boolean

    Dim Result As IMethodResult
    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    ' A transaction passed in means the caller owns commit and rollback; this flag decides whether
    ' this method opens a connection, starts the cache and commits.
    Dim bIsTransactionOwner As Boolean = (MyDbTransaction Is Nothing)

    Try
      Dim Facility = New Facility(mSysArgs)

      ' Check if packer is configured for the Facility
      Result = Facility.OpenRecord(facilityId)
      ' Returning here happens before the cache is started or a connection opened, so no cleanup
      ' is required.
      If Result.Result <> IMethodResult.MethodResultStatus.Success Then
        errmsg = Result.ErrorMessage
        Return False
      End If
      If Facility.PackerId <= 0 Then
        errmsg = $"Cannot create packs: Packer not set for facility {Facility.FacilityDescription}"
        Return False
      End If
      Dim PackerId = Facility.PackerId

      ' Generate Pack Numbers for the required number of pack units
      Dim PackNumber = GeneratePackNumbers(mSysArgs, facilityId, 1).First

      ' Saves to the db
      If bIsTransactionOwner Then
        ' CacheStart is paired with CacheObjectTypeCommit after a successful commit, or with
        ' CacheDrop in the catch block.
        mSysArgs.ObjectEvents.CacheStart()
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        MyDbTransaction = myConnection.BeginTransaction()
      End If

      ' The manager is bound to the transaction so that the header, the pack record and anything
      ' Process writes all commit or roll back together.
      objTransactionManager = New TransactionManager(mSysArgs, MyDbTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Add_Pack, "")

      ' AddNew starts the pack row; -1 is written into the link ids that this pack does not have,
      ' the same value the retip and write-off methods test to mean "not on a pallet".
      With objTransHeader.CreateTransPack
        .AddNew()
        .LookupField = PackNumber
        .PlantingId = plantingId
        .PackrunId = -1
        .PackedOnDate = packDate
        .ProductId = productId
        ' Dates come from the product's day counts, read from .Product after ProductId has been
        ' set on this record; for example a pack date of the 10th with BestBeforeDays 7 gives a
        ' best-before date of the 17th.
        .BestBeforeDate = packDate.AddDays(.Product.BestBeforeDays)
        .PalletId = -1
        .PackStatusId = packstatus
        .PackedOrderLineId = -1
        .ReTippedPackrunId = -1
        .DespatchOrderLineId = -1
        .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        .PackJobId = -1
        .DespatchId = -1
        .BatchId = batchId
        .FacilityId = facilityId
        .Weight = packWeights
        .DisplayUntilDate = packDate.AddDays(.Product.DisplayUntilDays)
        ' The harvest date depends on the packer's batch creation rule: the farm rule copies it
        ' from the batch, the daily rule uses the pack date, and any other rule leaves HarvestDate
        ' as this code found it.
        Select Case Facility.Packer.BatchCreationRuleId
          Case BatchCreationRule.BatchCreationRuleIndex.FarmBatchCreationRule
          .HarvestDate = .Batch.HarvestDate
          Case BatchCreationRule.BatchCreationRuleIndex.DailyBatchCreationRule
          'for Daily Batch Creation the 'Harvest Date' will be the same as the pack date.
          .HarvestDate = packDate
        End Select
      End With

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, objTransHeader)
      ' Any exception raised by Process goes to the catch block, which undoes the cache and
      ' transaction when this method owns them.
      objTransactionManager.Process(objTransactionProcess)

      ' The variable is cleared after commit so that, if a later step throws, the catch block sees
      ' Nothing and does not try to roll back a committed transaction.
      If bIsTransactionOwner Then
        '   Commit the transaction...
        MyDbTransaction.Commit()
        MyDbTransaction = Nothing
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()

      End If
      ' The pack built by Process is returned; its transaction is cleared only when this method
      ' owned it, because a caller's transaction is still open at this point.
      objPack = objTransactionProcess.Pack
      If bIsTransactionOwner Then
        objPack.ClearTransaction()
      End If
      Return True

    Catch ex As Exception
      ' The error is logged before cleanup, and rollback plus CacheDrop happen only for a
      ' transaction this method started.
      mSysArgs.LogError(ex)

      If bIsTransactionOwner And MyDbTransaction IsNot Nothing Then
        mSysArgs.ObjectEvents.CacheDrop()
        MyDbTransaction.Rollback()
      End If

      errmsg = ex.Message
      Return False
    Finally
      ' myConnection is set only when this method opened the connection, so a caller's connection
      ' is never closed here.
      If myConnection IsNot Nothing Then myConnection.Close()
    End Try
  End Function
  ''' <summary>
  ''' Creates one pack for a pack job and reports the outcome as an IMethodResult. Depending on the
  ''' packing mode and registry settings it also gives the pack a sequence number on its pallet,
  ''' links it to the packrun's active QC lot and moves it onto the job's palletisation pallet, all
  ''' within the same transaction.
  ''' </summary>
  Public Function CreatePacks(ByVal objPackJob As PackJob,
                              ByRef errmsg As String, ByRef objPack As Pack, packstatus As PackStatus.PackStatusIndex,
                              Optional ByVal MyDbTransaction As DbTransaction = Nothing, Optional packMode As PackingMode.PackingModeIndex = PackingMode.PackingModeIndex.Unpalletised, Optional printingStationAreaId As Integer = -1, Optional packWeight As Decimal = Nothing) As IMethodResult
    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim bIsTransactionOwner As Boolean = (MyDbTransaction Is Nothing)

    Try
      ' The packer check runs before any transaction is started, so a failure here needs no
      ' rollback.
      If objPackJob.Packrun.Facility.PackerId <= 0 Then
        errmsg = $"Cannot create packs: Packer not set for facility {objPackJob.Packrun.Facility.FacilityDescription}"
        Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
      End If

      ' Generate Pack Numbers for the required number of pack units
      Dim PackNumber = GeneratePackNumbers(mSysArgs, objPackJob.Packrun.FacilityId, 1).First

      ' Unpalletised packs keep sequence 0. Palletised packs on an existing pallet get the highest
      ' current sequence plus one (existing sequences 1, 2 and 5 give 6), and an empty pallet or a
      ' job without a pallet gives 1.
      Dim SequenceNumber As Integer = 0
      If packMode = PackingMode.PackingModeIndex.Palletised Then
        If objPackJob.PalletId > 0 Then

          Dim PackSeqs = objPackJob.Pallet.Packs.Select(Function(p) p.SequenceNumber)
          ' The Count check comes before Max because Max throws on an empty sequence.
          If Not PackSeqs Is Nothing AndAlso PackSeqs.Count > 0 Then
            SequenceNumber = PackSeqs.Max + 1
          Else
            SequenceNumber = 1
          End If
        Else
          SequenceNumber = 1
        End If

      End If

      ' Saves to the db
      If bIsTransactionOwner Then
        mSysArgs.ObjectEvents.CacheStart()
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        MyDbTransaction = myConnection.BeginTransaction()
      End If

      objTransactionManager = New TransactionManager(mSysArgs, MyDbTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Add_Pack, "")

      With objTransHeader.CreateTransPack
        .AddNew()
        .LookupField = PackNumber
        .PlantingId = objPackJob.Packrun.PlantingId
        .PackrunId = objPackJob.PackrunId
        .PackedOnDate = objPackJob.PackedOnDate
        .BestBeforeDate = objPackJob.BestBeforeDate
        .ProductId = objPackJob.ProductId
        .PalletId = PalletId
        .PackStatusId = packstatus
        .PackedOrderLineId = objPackJob.OrderLineId
        .ReTippedPackrunId = -1
        .DespatchOrderLineId = -1
        .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        .PackJobId = CInt(objPackJob.ID)
        .DespatchId = -1
        .Reprint = objPackJob.Reprint
        ' The pack is marked as a contract pack only when the packrun type is Contract.
        .Contract = If(objPackJob.Packrun.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Contract, True, False)
        .BatchId = objPackJob.Packrun.BatchId
        .FacilityId = objPackJob.Packrun.FacilityId
        ' A packWeight of zero or less, including the default, falls back to the product weight;
        ' for example 0 uses Product.Weight while 12.5 is stored as 12.5.
        .Weight = If(packWeight > 0, packWeight, objPackJob.Product.Weight)
        .DisplayUntilDate = objPackJob.DisplayUntilDate
        .HarvestDate = objPackJob.HarvestDate
        .SequenceNumber = SequenceNumber
        .PrintingStationAreaId = printingStationAreaId

        ' QcLot stays -1 unless market requirements are enabled. In that case the active lot for
        ' the packrun is fetched through the ByRef argument, and a failed lookup throws so the
        ' whole pack creation is abandoned.
        Dim QcLot As Integer = -1
        If Registry.AppReg(mSysArgs).UseMarketRequirements = True Then
          Dim Result = PackrunQcLot.GetActiveQcLotForPackrun(mSysArgs, objPackJob.PackrunId, QcLot, MyDbTransaction)
          If Result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception($"Could not find active QC Lot for packrun {objPackJob.Packrun.DescriptionField}: {Result.ErrorMessage}")
          End If
        End If
        .PackrunQcLotId = QcLot

      End With

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, objTransHeader)
      objTransactionManager.Process(objTransactionProcess)

      ' This runs after Process, so the new pack number already exists inside the transaction and
      ' can be moved onto a pallet.
      Dim appRegistry = Registry.AppReg(mSysArgs)
      Dim PackToPredefinedPallet As Boolean = appRegistry.PackToPredefinedPallet
      Dim PreventPalletOverFilling As Boolean = appRegistry.PreventPalletOverFilling

      If PackToPredefinedPallet = True AndAlso objPackJob.PalletisationPalletId > 0 Then
        If PreventPalletOverFilling = True Then
          Dim ptpt As New ProductToPalletType(mSysArgs)
          With ptpt
            .OpenRecordWithProperties(New ProductToPalletType.FilterArguments With {.ProductId = objPackJob.ProductId, .PalletTypeId = objPackJob.PalletisationPallet.PalletTypeId}, {ProductToPalletType.FieldNames.UnitsPerPallet})
            ' The overfill test counts the packs already on the palletisation pallet against
            ' UnitsPerPallet for this product and pallet type, before this pack is moved; with 40
            ' units per pallet and 40 packs present it throws.
            If New Decimal(objPackJob.PalletisationPallet.Packs.Count) >= .UnitsPerPallet Then
              Throw New ApplicationException($"Unable to palletise pack, pallet would be overfilled. Please specify a new pallet on the packjob.")
            End If
          End With
        End If

        ' Make new Pallet object to pick up the relevant TransPack object from the pallet repack functionality.
        Dim newPallet As New Pallet(mSysArgs)
        ' The pallet is found by its LookupField and the pack by the number generated above, and
        ' the move runs under the same transaction as a Repack_Pallet transaction.
        newPallet.MovePackToPallet(objPackJob.PalletisationPallet.LookupField, PackNumber, errmsg, MyDbTransaction, "", False, DorleZaConstants.TransTypeIndex.Repack_Pallet, True, False, False)

      End If

      If bIsTransactionOwner Then
        '   Commit the transaction...
        MyDbTransaction.Commit()
        MyDbTransaction = Nothing
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()

      End If
      ' Here ClearTransaction is called even when the caller supplied the transaction.
      objPack = objTransactionProcess.Pack
      objPack.ClearTransaction()
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      mSysArgs.LogError(ex)

      If bIsTransactionOwner And MyDbTransaction IsNot Nothing Then
        mSysArgs.ObjectEvents.CacheDrop()
        MyDbTransaction.Rollback()
      End If

      errmsg = ex.Message
      ' The exception is wrapped in the result as well as being copied into errmsg.
      Return New MethodResult(ex)
    Finally
      If myConnection IsNot Nothing Then myConnection.Close()
    End Try
  End Function
  ''' <summary>
  ''' Creates a new pack that copies the source pack's data with a fresh number and the given
  ''' weight, leaving it off any pallet and undespatched. newPackNumber is assigned before the
  ''' transaction starts, so the caller holds a number even when saving later fails.
  ''' </summary>
  Public Function CopyPack(ByVal sourcePack As Pack,
                           ByRef newPackNumber As String, ByRef errmsg As String, packWeight As Decimal,
                           Optional ByVal MyDbTransaction As DbTransaction = Nothing) As Boolean
    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim bIsTransactionOwner As Boolean = (MyDbTransaction Is Nothing)

    Try
      If sourcePack.Facility.PackerId <= 0 Then
        errmsg = $"Cannot create packs: Packer not set for facility {sourcePack.Facility.FacilityDescription}"
        Return False
      End If

      ' Generate Pack Numbers for the required number of pack units
      newPackNumber = GeneratePackNumbers(mSysArgs, sourcePack.FacilityId, 1).First

      ' Saves to the db
      If bIsTransactionOwner Then
        mSysArgs.ObjectEvents.CacheStart()
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        MyDbTransaction = myConnection.BeginTransaction()
      End If

      ' UseBulkMethods is turned on for this manager only in this method.
      objTransactionManager = New TransactionManager(mSysArgs, MyDbTransaction) With {.UseBulkMethods = True}
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Add_Pack, "")

      With objTransHeader.CreateTransPack
        .AddNew()
        ' PackId -1 instead of sourcePack's ID, together with the new LookupField, makes this
        ' record separate from the source pack.
        .PackId = -1
        .LookupField = newPackNumber
        .PlantingId = sourcePack.PlantingId
        ' The packrun comes from the source pack's job rather than from a field on the pack
        ' itself.
        .PackrunId = sourcePack.PackJob.PackrunId
        .PackedOnDate = sourcePack.PackedOnDate
        .ProductId = sourcePack.ProductId
        .BestBeforeDate = sourcePack.BestBeforeDate
        .PalletId = -1
        .PackStatusId = sourcePack.PackStatusId
        .PackedOrderLineId = sourcePack.PackedOrderLineId
        .ReTippedPackrunId = -1
        .DespatchOrderLineId = -1
        .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        .PackJobId = sourcePack.PackJobId
        .DespatchId = -1
        .BatchId = sourcePack.BatchId
        .FacilityId = sourcePack.FacilityId
        .Weight = packWeight
        .DisplayUntilDate = sourcePack.DisplayUntilDate
        .HarvestDate = sourcePack.HarvestDate
        .FairTrade = sourcePack.FairTrade

      End With

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, objTransHeader)
      objTransactionManager.Process(objTransactionProcess)

      If bIsTransactionOwner Then
        '   Commit the transaction...
        MyDbTransaction.Commit()
        MyDbTransaction = Nothing
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()

      End If
      ' Unlike the create methods, nothing is handed back apart from newPackNumber.
      Return True

    Catch ex As Exception

      mSysArgs.LogError(ex)

      If bIsTransactionOwner And MyDbTransaction IsNot Nothing Then
        mSysArgs.ObjectEvents.CacheDrop()
        MyDbTransaction.Rollback()
      End If

      errmsg = ex.Message
      Return False
    Finally
      If myConnection IsNot Nothing Then myConnection.Close()
    End Try
  End Function

  ''' <summary>
  ''' Sets an existing pack, found by its pack number, back to Instore status under a
  ''' Re_Activate_Pack transaction. Its pallet, order line, job and dates are kept, and any despatch
  ''' link is reset. If the pack cannot be opened an exception is thrown, so the transaction is
  ''' rolled back when this method owns it.
  ''' </summary>
  Public Function ActivatePack(nPackNumber As String, ByRef errmsg As String, Optional ByVal MyDbTransaction As DbTransaction = Nothing) As Boolean

    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim bIsTransactionOwner As Boolean = (MyDbTransaction Is Nothing)

    Try
      If bIsTransactionOwner Then
        mSysArgs.ObjectEvents.CacheStart()
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        MyDbTransaction = myConnection.BeginTransaction()
      End If
      objTransactionManager = New TransactionManager(mSysArgs, MyDbTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Re_Activate_Pack, "")

      With objTransHeader.CreateTransPack

        ' The pack is read through the same transaction that the update is written in.
        Dim Pack As New Pack(mSysArgs, MyDbTransaction)
        Dim Result = Pack.OpenRecordByPackNumber(nPackNumber)
        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
          errmsg = Result.ErrorMessage
          Throw New Exception($"Could not open pack: {nPackNumber} - {errmsg}")
        End If

        .AddNew()
        .PackId = Pack.ID
        .LookupField = Pack.LookupField
        .PlantingId = Pack.PlantingId
        .PackrunId = Pack.PackJob.PackrunId
        .PackedOnDate = Pack.PackedOnDate
        .BestBeforeDate = Pack.BestBeforeDate
        .ProductId = Pack.ProductId
        .PalletId = Pack.PalletId
        ' Only the status is changed to Instore; the other fields are copied from the stored pack.
        .PackStatusId = PackStatus.PackStatusIndex.Instore
        .PackedOrderLineId = Pack.PackedOrderLineId
        .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        .PackJobId = Pack.PackJobId
        .DespatchId = -1
        .Contract = Pack.Contract
        .DisplayUntilDate = Pack.DisplayUntilDate

      End With

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, objTransHeader)
      objTransactionManager.Process(objTransactionProcess)

      If bIsTransactionOwner Then
        MyDbTransaction.Commit()
        MyDbTransaction = Nothing
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()

      End If
      Return True

    Catch ex As Exception
      ' When this method owns the work, CacheDrop runs even if the failure happened before the
      ' transaction began, and rollback runs only if a transaction exists; this catch block does
      ' not log the error.
      If bIsTransactionOwner Then
        mSysArgs.ObjectEvents.CacheDrop()
        If MyDbTransaction IsNot Nothing Then MyDbTransaction.Rollback()
      End If

      errmsg = ex.Message
      Return False
    Finally
      ' The connection is closed only when this method opened it.
      If bIsTransactionOwner Then
        If myConnection IsNot Nothing Then
          myConnection.Close()
        End If
      End If
    End Try

  End Function

  ''' <summary>
  ''' Marks a pack as retipped into another packrun, always inside a connection and transaction that
  ''' this method opens itself. A pack that sits on a pallet is taken off it first, in the same
  ''' transaction, so the unpalletise step and the status change commit or roll back together.
  ''' </summary>
  Public Function ReTipPack(ByVal nPackID As Integer, ByVal nNewPackrunId As Integer, ByRef errmsg As String) As Boolean

    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim myTransaction As DbTransaction = Nothing

    Try
      '  Create my connection
      mSysArgs.ObjectEvents.CacheStart()
      myConnection = mSysArgs.Db.CreateConnection
      myConnection.Open()
      '  Start a transaction
      myTransaction = myConnection.BeginTransaction()

      '  Create transaction objects...
      objTransactionManager = New TransactionManager(mSysArgs, myTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Retip_Pack, "")

      With objTransHeader.CreateTransPack

        Dim p As New Pack(mSysArgs)
        Dim Result = p.OpenRecord(nPackID)
        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception($"Could not open pack: {nPackID} - {Result.ErrorMessage}")
        End If

        ' -1 means the pack is not on a pallet; any other id is unpalletised as a Repack_Pallet
        ' transaction, and a failure throws so both steps roll back.
        If Not p.PalletId = -1 Then
          Dim palletHelper As New Pallet(mSysArgs)
          If Not palletHelper.UnPalletisePack(p.PalletId, p.ID, errmsg, False, myTransaction, "", False, DorleZaConstants.TransTypeIndex.Repack_Pallet, True, False) Then
            errmsg = "Failed to unpalletise " & errmsg
            Throw New Exception(errmsg)
          End If
        End If

        .AddNew()
        .PackId = p.ID
        .LookupField = p.LookupField
        .PlantingId = p.PlantingId
        .PackrunId = p.PackJob.PackrunId
        .PackedOnDate = p.PackedOnDate
        .BestBeforeDate = p.BestBeforeDate
        .ProductId = p.ProductId
        ' p was loaded before the unpalletise call, so the id recorded here is the pallet the pack
        ' was on.
        .PalletId = p.PalletId
        .PackStatusId = PackStatus.PackStatusIndex.ReTipped
        .PackedOrderLineId = p.PackedOrderLineId
        ' The new packrun is stored on the record while the original PackrunId is kept from the
        ' pack's job.
        .ReTippedPackrunId = nNewPackrunId
        .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        .PackJobId = p.PackJobId
        .DespatchId = -1
        .DisplayUntilDate = p.DisplayUntilDate

      End With

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, myTransaction, objTransHeader)

      objTransactionManager.Process(objTransactionProcess)
      ' After commit the variable is cleared so that the catch blocks cannot roll back a committed
      ' transaction.
      myTransaction.Commit()
      myTransaction = Nothing
      mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      Return True

    Catch ex As System.ArgumentException
      ' Both catch blocks clean up in the same way: drop the cache, roll back if a transaction is
      ' still open, and return the message.
      mSysArgs.ObjectEvents.CacheDrop()
      If myTransaction IsNot Nothing Then myTransaction.Rollback()
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      mSysArgs.ObjectEvents.CacheDrop()
      If myTransaction IsNot Nothing Then myTransaction.Rollback()
      errmsg = ex.Message
      Return False
    Finally
      If myConnection IsNot Nothing Then myConnection.Close()
    End Try
  End Function

  ''' <summary>
  ''' Writes off every pack listed in the PackID column of dtPacks with the same reason and value,
  ''' as one transaction. The checks for each pack (it can be opened, it is not a contract pack, and
  ''' it has Packed status when that rule applies) throw on the first pack that fails, so either all
  ''' listed packs are written off or none are. The cache is started only if no caller has started
  ''' it, so this can run inside an outer cache. After commit, the write-off lines of each affected
  ''' pallet are recalculated.
  ''' </summary>
  Public Function WriteOffPacks(ByVal nReasonForLossID As Integer, ByVal dblWriteOffValue As Decimal, dtPacks As DataTable, ByRef errmsg As String, Optional ByVal myDbTransaction As DbTransaction = Nothing) As Boolean

    ' An empty table returns True without opening a connection or touching the cache.
    If dtPacks.Rows.Count = 0 Then
      Return True
    End If

    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim result As IMethodResult
    Dim bIsTransactionOwner As Boolean = (myDbTransaction Is Nothing)
    ' Cache ownership is tracked separately from transaction ownership, so a caller's cache is
    ' neither committed nor dropped here.
    Dim bIsCacheOwner As Boolean = Not mSysArgs.ObjectEvents.IsCacheStarted

    Try
      If bIsCacheOwner Then
        mSysArgs.ObjectEvents.CacheStart()
      End If

      If bIsTransactionOwner Then
        '  Create my connection
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        '  Start a transaction
        myDbTransaction = myConnection.BeginTransaction()
      End If

      '  Create transaction objects...
      objTransactionManager = New TransactionManager(mSysArgs, myDbTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Write_Off_Pack, "")

      ' Find Packs to be written off
      Dim p As New Pack(mSysArgs, myDbTransaction)
      Dim l As New Pallet(mSysArgs, myDbTransaction)

      Dim TransPack As TransPack
      Dim PackId As Integer
      ' The table must contain a PackID column; IndexOf returns -1 if it is missing and the row
      ' lookup then fails.
      Dim PackIdIndex As Integer = dtPacks.Columns.IndexOf("PackID")
      Dim PalletIds As New List(Of Integer)
      For Each packrow As DataRow In dtPacks.Rows
        '    Create the Pack transaction records ot be processed...
        TransPack = objTransHeader.CreateTransPack
        PackId = packrow(PackIdIndex)
        result = p.OpenRecord(PackId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          errmsg = result.ErrorMessage
          Throw New Exception($"Could not open pack: {PackId} - {errmsg}")
        End If
        ' Each pack's pallet id is collected before unpalletising, and packs without a pallet add
        ' -1.
        PalletIds.Add(p.PalletId)

        If p.Contract = True Then
          Throw New Exception($"Pack {p.LookupField} could not be written off as it is a contract pack.")
        End If

        ' The Packed-status requirement applies only when the session cache flag
        ' PalletsCreatedInPackedStatus is set.
        If Application.SessionCache.PalletsCreatedInPackedStatus AndAlso Not p.PackStatusId = PackStatus.PackStatusIndex.Packed Then
          Throw New Exception($"Pack {p.LookupField} could not be written off as it is not in packed status.")
        End If

        If Not p.PalletId = -1 Then
          ' One Pallet helper is reused for all rows; each unpalletise step runs in the write-off
          ' transaction as a Write_Off_Unpalletise transaction.
          If Not l.UnPalletisePack(p.PalletId, PackId, errmsg, False, myDbTransaction, "", False, DorleZaConstants.TransTypeIndex.Write_Off_Unpalletise, True, False) Then
            errmsg = "Failed to unpalletise " & errmsg
            Throw New Exception(errmsg)
          End If
        End If

        With TransPack
          .AddNew()
          .PackId = p.ID
          .LookupField = p.LookupField
          .PlantingId = p.PlantingId
          .PackrunId = p.PackJob.PackrunId
          .PackedOnDate = p.PackedOnDate
          .BestBeforeDate = p.BestBeforeDate
          .ProductId = p.ProductId
          ' The pallet id written is the one loaded before unpalletising.
          .PalletId = p.PalletId
          ' The write-off value and reason apply to every pack in the call.
          .PackStatusId = PackStatus.PackStatusIndex.WriteOff
          .PackedOrderLineId = p.PackedOrderLineId
          .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
          .PackJobId = p.PackJobId
          .WriteOffValue = dblWriteOffValue
          .ReasonForLossId = nReasonForLossID
          .DisplayUntilDate = p.DisplayUntilDate
        End With
      Next

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, myDbTransaction, objTransHeader)

      objTransactionManager.Process(objTransactionProcess)

      If bIsTransactionOwner Then
        myDbTransaction.Commit()
        myDbTransaction = Nothing
      End If

      If bIsCacheOwner Then
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      End If


      ' Recalculation happens after commit; when this method owned the transaction myDbTransaction
      ' is Nothing by now, otherwise the caller's transaction is passed. Distinct means pallet ids
      ' 12, 12 and -1 give two calls, one for 12 and one for -1.
      For Each PalletId As Integer In PalletIds.Distinct()
        Dim Pl As New Pallet(mSysArgs)
        result = Pl.RecalculateWriteOffPalletLines(PalletId, myDbTransaction)
      Next
      Return True

    Catch ex As System.ArgumentException
      ' Rollback happens only for a transaction this method began, and CacheDrop only for a cache
      ' it started.
      If Not myDbTransaction Is Nothing Then
        If bIsTransactionOwner Then myDbTransaction.Rollback()
      End If
      If bIsCacheOwner Then
        mSysArgs.ObjectEvents.CacheDrop()
      End If
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      If Not myDbTransaction Is Nothing Then
        If bIsTransactionOwner Then myDbTransaction.Rollback()
      End If
      If bIsCacheOwner Then
        mSysArgs.ObjectEvents.CacheDrop()
      End If
      errmsg = ex.Message
      Return False
    Finally
      ' Only a connection opened by this method is closed.
      If Not myConnection Is Nothing Then
        If bIsTransactionOwner Then myConnection.Close()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Writes off Pack objects that are already loaded, as one Write_Off_Pack transaction with the
  ''' same reason and value for every pack. It does not check contract or status, does not
  ''' unpalletise and does not recalculate pallets, and cache handling follows transaction
  ''' ownership.
  ''' </summary>
  Public Function WriteOffPacks(ByVal nReasonForLossID As Integer, ByVal dblWriteOffValue As Decimal, ByVal nPallet As Integer, ByVal nPacks As IEnumerable(Of Pack), ByRef errmsg As String,
  Optional ByVal myDbTransaction As DbTransaction = Nothing) As Boolean

    ' Count may enumerate nPacks; an empty sequence returns True without opening a connection.
    If nPacks.Count = 0 Then
      Return True
    End If

    Dim objTransactionManager As TransactionManager
    Dim objTransHeader As TransHeader
    Dim myConnection As DbConnection = Nothing
    Dim bIsTransactionOwner As Boolean = (myDbTransaction Is Nothing)

    Try
      If bIsTransactionOwner Then
        mSysArgs.ObjectEvents.CacheStart()
        '  Create my connection
        myConnection = mSysArgs.Db.CreateConnection
        myConnection.Open()
        '  Start a transaction
        myDbTransaction = myConnection.BeginTransaction()
      End If

      '  Create transaction objects...
      objTransactionManager = New TransactionManager(mSysArgs, myDbTransaction)
      objTransHeader = objTransactionManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.Write_Off_Pack, "")

      For Each objPack In nPacks
        '    Create the Pack transaction records ot be processed...
        With objTransHeader.CreateTransPack
          .AddNew()
          .PackId = objPack.ID
          .LookupField = objPack.LookupField
          .PlantingId = objPack.PlantingId
          ' The packrun is read from each pack's job, so each Pack must be able to resolve its
          ' PackJob.
          .PackrunId = objPack.PackJob.PackrunId
          .PackedOnDate = objPack.PackedOnDate
          .BestBeforeDate = objPack.BestBeforeDate
          .ProductId = objPack.ProductId
          .PalletId = objPack.PalletId
          .PackStatusId = PackStatus.PackStatusIndex.WriteOff
          .PackedOrderLineId = objPack.PackedOrderLineId
          .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
          .PackJobId = objPack.PackJobId
          .WriteOffValue = dblWriteOffValue
          .ReasonForLossId = nReasonForLossID
          .DisplayUntilDate = objPack.DisplayUntilDate

        End With
      Next

      ' this is the transManager process supplying all fields
      Dim objTransactionProcess = New TransactionManagerProcessObjects(mSysArgs, myDbTransaction, objTransHeader)

      objTransactionManager.Process(objTransactionProcess)

      If bIsTransactionOwner Then
        myDbTransaction.Commit()
        myDbTransaction = Nothing
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      End If
      Return True

    Catch ex As System.ArgumentException
      ' Rollback and CacheDrop happen only when this method began the transaction and it is still
      ' open.
      If Not myDbTransaction Is Nothing Then
        If bIsTransactionOwner Then
          myDbTransaction.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      If Not myDbTransaction Is Nothing Then
        If bIsTransactionOwner Then
          myDbTransaction.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      errmsg = ex.Message
      Return False
    Finally
      ' Only a connection opened here is closed.
      If Not myConnection Is Nothing Then
        If bIsTransactionOwner Then
          myConnection.Close()
        End If
      End If
    End Try

  End Function

#End Region

End Class
