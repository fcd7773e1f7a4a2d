' Creates pack records in bulk and reserves the numbers they carry. GeneratePackNumbers advances a
' packer's NextUniquePackNumber counter by the number of packs requested. It does this on its own
' connection in a repeatable-read transaction, retrying after each failed pass, and formats each
' reserved value as the packer code followed by a zero-padded counter. The creation methods add
' one TransPack row per number to a CreatePacks TransHeader and pass it to a TransactionManager
' for a single Process call. Numbers are committed before the packs are created, so they stay
' consumed even when creation later fails. CreatePacks and CreateReceiptedPacks open, commit and
' close their own transaction and object-event cache when no transaction is passed; the
' inventory-import overloads work inside the caller's transaction.
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.BusinessObjects.BatchCreationRule
Imports DorleZa.BusinessObjects.PackStatus
Imports Torvovia.CoolstoreMap
Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass


    ''' <summary>
    ''' Checks every required field without stopping at the first gap, adding one result per missing
    ''' value. An id of zero or a date equal to EmptyDateValue counts as missing. An empty list
    ''' means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim ret As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.LookupField) Then
            ret.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
        End If
        If Me.PackedOnDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            ret.Add(New ValidateRecordResult("PackedOnDate", "Packed On Date must be specified."))
        End If
        If Me.BestBeforeDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            ret.Add(New ValidateRecordResult("BestBeforeDate", "Best Before Date must be specified."))
        End If
        If Me.PackStatusId = 0 Then
            ret.Add(New ValidateRecordResult("PackStatusID", "Status must be specified."))
        End If
        If Me.ProductId = 0 Then
            ret.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
        End If
        If Me.PackJobId = 0 Then
            ret.Add(New ValidateRecordResult("PackJobID", "Job must be specified."))
        End If
        If Me.PlantingId = 0 Then
            ret.Add(New ValidateRecordResult("PlantingID", "Planting must be specified."))
        End If
        If Me.PalletId = 0 Then
            ret.Add(New ValidateRecordResult("PalletID", "Pallet must be specified."))
        End If
        ' The packed order line is demanded only for packs in Packed status; other statuses may
        ' leave it at zero.
        If Me.PackStatusId = PackStatus.PackStatusIndex.Packed AndAlso Me.PackedOrderLineId = 0 Then
            ret.Add(New ValidateRecordResult("PackedOrderLineID", "Packed Order Line must be specified."))
        End If
        If Me.ReasonForLossId = 0 Then
            ret.Add(New ValidateRecordResult("ReasonForLossID", "Reason For Loss must be specified."))
        End If
        If Me.FacilityId = 0 Then
            ret.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If
        If Me.BatchId = 0 Then
            ret.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
        End If
        If Me.PickerId = 0 Then
            ret.Add(New ValidateRecordResult("PickerId", "Picker must be specified."))
        End If
        If Me.ReworkRunId = 0 Then
            ret.Add(New ValidateRecordResult("ReworkRunId", "Rework Run must be specified."))
        End If
        ' The QC lot is required only when the registry's UseMarketRequirements flag, read through
        ' the current transaction, is on.
        If Registry.AppReg(mSysArgs, mDbTransaction).UseMarketRequirements AndAlso Me.PackrunQcLotId = 0 Then
            ret.Add(New ValidateRecordResult("PackrunQcLotId", "Packrun QC Lot must be specified."))
        End If
        If Me.FieldPackQualityId = 0 Then
            ret.Add(New ValidateRecordResult("FieldPackQualityId", "Field Quality must be specified."))
        End If
        If Me.PrintingStationAreaId = 0 Then
            ret.Add(New ValidateRecordResult("PrintingStationAreaId", "Printing Station Area must be specified."))
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Reserves numPacks numbers, then delegates to the overload that takes a number list, with no
    ''' pack-job or external-number mappings. packNumbers is handed back to the caller once
    ''' reservation succeeds, even if pack creation then fails. The default harvest date
    ''' #12/31/2099# tells the other overload to derive the harvest date itself.
    ''' </summary>
    Public Function CreateInventoryImportPacks(ByVal plantingId As Integer,
                                                         ByVal batchId As Integer,
                                                         ByVal productId As Integer,
                                                         ByVal packDate As Date,
                                                         ByVal facilityId As Integer,
                                                         ByVal numPacks As Integer,
                                                         ByVal packWeight As Decimal,
                                                         ByVal tran As System.Data.Common.DbTransaction,
                                                         ByRef packNumbers As List(Of String),
                                                         ByVal receiptedDate As Date,
                                                         ByVal packstatus As PackStatus.PackStatusIndex,
                                                Optional ByVal harvestDate As Date = #12/31/2099#) As IMethodResult
        Try
            ' Reservation runs and commits on a separate connection, not under tran, so rolling
            ' tran back does not return these numbers.
            packNumbers = GeneratePackNumbers(mSysArgs, facilityId, numPacks)
            Return CreateInventoryImportPacks(plantingId, batchId, productId, packDate, facilityId, packNumbers, packWeight, receiptedDate, tran, packstatus, Nothing, Nothing, harvestDate)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reserves numPacks consecutive numbers for the facility's packer and returns them formatted.
    ''' The loop makes at most 3000 passes, sleeping 500 ms after each failed one. After that it
    ''' disposes the connection and throws ApplicationException.
    ''' </summary>
    Public Shared Function GeneratePackNumbers(ByVal sysargs As ISystemArguments, ByVal facilityId As Integer, ByVal numPacks As Integer) As List(Of String)
        Dim loopCount As Integer = 3000
        Dim attemptCount As Integer = 1
        Dim returnedIndexes As New List(Of String)
        Dim connection As System.Data.Common.DbConnection = Nothing
        Dim Transaction As System.Data.Common.DbTransaction = Nothing
        connection = sysargs.Db.CreateConnection
        connection.Open()
        ' Repeatable read keeps the counter row read in this transaction locked until commit. A
        ' pass that fails because of a concurrent allocator is rolled back, and a new transaction
        ' is begun for the next attempt.
        Transaction = connection.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)
        Dim cached = False
        Dim nextUniquePackNumber As Integer
        Dim packerCode As String = String.Empty
        Dim packCodeLength As Integer = 0
        While cached = False
            Try
                ' With a cached packer id, the counter is read and advanced by direct SQL.
                ' Otherwise the facility is opened and its Packer object is updated and saved.
                If Application.SessionCache.LoadPackerFromCache AndAlso Application.SessionCache.CachedPackerId > 0 Then
                    If GetNextUniquePackNumber(sysargs, Application.SessionCache.CachedPackerId, nextUniquePackNumber, packerCode, Transaction, numPacks) = False Then
                        Transaction.Rollback()
                        ' Throwing inside the Try sends control to the catch below. There the
                        ' rollback is repeated (and its error ignored), the thread sleeps, and a
                        ' new transaction starts before the next pass.
                        Throw New Exception
                    End If
                    ' On the cached path the pad width comes from the session cache's
                    ' PackingCodeLength, not from the length of the code just read.
                    packCodeLength = Application.SessionCache.PackingCodeLength
                Else
                    Dim objFacility As New Facility(sysargs, Transaction)
                    If objFacility.OpenRecord(facilityId).Result <> IMethodResult.MethodResultStatus.Success Then
                        Transaction.Rollback()
                        Throw New Exception
                    End If
                    Dim npackerid = objFacility.Packer
                    packerCode = npackerid.PackerPackingCode
                    nextUniquePackNumber = npackerid.NextUniquePackNumber
                    ' The saved counter moves past the whole block. For example, a counter of 500
                    ' and numPacks 3 stores 503, and the numbers handed out are 501, 502 and 503.
                    npackerid.NextUniquePackNumber = npackerid.NextUniquePackNumber + numPacks
                    If npackerid.SaveRecord.Result <> IMethodResult.MethodResultStatus.Success Then
                        Transaction.Rollback()
                        Throw New Exception
                    End If
                    packCodeLength = packerCode.Length
                End If
                cached = True
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                Try
                    Transaction.Rollback()
                Catch
                End Try
                Try
                    ' If a new transaction cannot be started, the connection is disposed and that
                    ' error is rethrown to the caller, ending the retries.
                    Transaction = connection.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)
                Catch
                    Transaction.Dispose()
                    connection.Dispose()
                    Throw
                End Try
            End Try
            attemptCount += 1
            If attemptCount > loopCount Then
                Transaction.Dispose()
                connection.Dispose()
                Throw New ApplicationException("Unable to retrieve and Write")
            End If
        End While
        ' The commit makes the counter update permanent before any number is formatted; the
        ' connection is then closed.
        Transaction.Commit()
        connection.Close()
        Dim format As String = String.Empty
        ' The pad is 10 minus the packer-code length zeros. For example, code "AB" gives eight
        ' zeros, so counter 501 becomes "AB00000501". A counter with more digits than the pad is
        ' written in full.
        For idx As Integer = 0 To 10 - packCodeLength - 1
            format += "0"
        Next
        Dim prefix As String = String.Empty
        For count As Integer = 0 To numPacks - 1
            ' The counter is incremented before use, so the first number is the stored value plus
            ' one.
            nextUniquePackNumber += 1
            prefix = String.Format(String.Concat("{0}{1:", format, "}"), packerCode, nextUniquePackNumber)
            returnedIndexes.Add(prefix)
        Next

        ' Errors while disposing are ignored, because the numbers are already committed and built.
        Try
            Transaction.Dispose()
            connection.Dispose()
        Catch ex As Exception

        End Try


        Return returnedIndexes

    End Function


    ''' <summary>
    ''' Reads the packer's code and counter, then writes the counter plus numPacks back within the
    ''' same transaction. The values read are returned through the ByRef arguments. Any error,
    ''' including no matching packer row, yields False instead of an exception, which the caller
    ''' turns into a retry.
    ''' </summary>
    Private Shared Function GetNextUniquePackNumber( _
        ByVal sysargs As ISystemArguments, ByVal packerId As Integer, _
        ByRef nextUniqueNumber As Integer, ByRef packerCode As String, ByVal trans As System.Data.Common.DbTransaction, numPacks As Integer) _
                        As Boolean
        Try
            Dim sql As String _
            = "SELECT PackerPackingCode, NextUniquePackNumber" _
            & " FROM Packer"
            Dim updateSQL As String _
            = "UPDATE Packer SET NextUniquePackNumber = {0}"
            Dim filterSQL As String _
            = String.Format(" WHERE PackerId = {0}", packerId)

            Dim cmd As System.Data.Common.DbCommand _
            = Torvovia.Core.Data.CreateCommand(sysargs.Db, trans, _
                Nothing, _
                sql, filterSQL, "", "")
            Dim dt As DataTable _
            = Torvovia.Core.Data.ExecuteDataTable(sysargs, trans, cmd)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Throw New Exception("Error retrieving next unique pack number")
            End If

            nextUniqueNumber = RadExtensions.NzInt(dt.Rows(0), "NextUniquePackNumber")
            packerCode = RadExtensions.NzStr(dt.Rows(0), "PackerPackingCode")
            Dim there As System.Data.Common.DbCommand _
           = Torvovia.Core.Data.CreateCommand(sysargs.Db, trans, _
               Nothing, _
               String.Format(updateSQL, nextUniqueNumber + numPacks), filterSQL, "", "")
            Torvovia.Core.Data.ExecuteNonQuery(sysargs, trans, there)

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Adds one TransPack per supplied number under a CreatePacks header with bulk methods forced
    ''' on, then processes the header inside tran. Any exception, such as a number missing from
    ''' packjobDict, returns a Failed result with the message. Rolling back tran is left to the
    ''' caller.
    ''' </summary>
    Public Function CreateInventoryImportPacks(ByVal plantingId As Integer,
                                                         ByVal batchId As Integer,
                                                         ByVal productId As Integer,
                                                         ByVal packDate As Date,
                                                         ByVal facilityId As Integer,
                                                         ByVal packNumbers As List(Of String),
                                                         ByVal packWeight As Decimal,
                                                         ByVal receiptedDate As Date,
                                                         ByVal tran As System.Data.Common.DbTransaction,
                                                         ByVal packstatus As PackStatus.PackStatusIndex,
                                       Optional ByVal packjobDict As Dictionary(Of String, Integer) = Nothing,
                                       Optional ByVal packnumberMapping As Dictionary(Of String, String) = Nothing,
                                       Optional ByVal harvestDate As Date = #12/31/2099#) As IMethodResult
        Try
            Dim tm As New TransactionManager(mSysArgs, tran)
            tm.UseBulkMethods = True
            Dim th As TransHeader _
            = tm.CreateTransHeader(TransTypeIndex.CreatePacks)
            For Each num As String In packNumbers
                Dim packjobid As Integer = -1
                If packjobDict IsNot Nothing Then
                    ' When packjobDict is given, every pack number must be a key, otherwise the
                    ' indexer throws. Without it, the pack job stays -1.
                    packjobid = packjobDict(num)
                End If
                Dim externalNum As String = ""
                ' External numbers are optional per pack; a number without a mapping gets an empty
                ' external number.
                If packnumberMapping IsNot Nothing AndAlso packnumberMapping.ContainsKey(num) Then
                    externalNum = packnumberMapping(num)
                End If
                With th.CreateTransPack
                    .AddNew()
                    ' A value of -1 marks an unset id here, and the same convention is used in the
                    ' other creation methods.
                    .PackId = -1
                    .LookupField = num
                    .PlantingId = plantingId
                    .PackrunId = -1
                    .PackedOnDate = packDate
                    .ProductId = productId
                    ' ProductId is assigned before .Product is read, so the best-before and
                    ' display-until offsets come from this product's day counts.
                    .BestBeforeDate = packDate.AddDays(.Product.BestBeforeDays)

                    .PalletId = -1
                    .PackStatusId = packstatus
                    .PackedOrderLineId = -1
                    .ReTippedPackrunId = -1
                    .DespatchOrderLineId = -1
                    .DespatchDate = EmptyDateValue
                    .PackJobId = packjobid
                    .DespatchId = -1
                    .BatchId = batchId
                    .FacilityId = facilityId
                    .Weight = packWeight
                    .DisplayUntilDate = packDate.AddDays(.Product.DisplayUntilDays)
                    .ExternalPackNumber = externalNum
                    ' An explicit harvest date wins. Otherwise the pack job's harvest date is used
                    ' when a job is set. Failing that, the packer's batch creation rule picks
                    ' either the batch harvest date or receiptedDate. Other rules leave
                    ' HarvestDate unset.
                    If harvestDate = #12/31/2099# Then
                        If packjobid > 0 Then
                            .HarvestDate = .PackJob.HarvestDate
                        Else
                            ' This relies on FacilityId and BatchId having been set above, so
                            ' .Facility and .Batch resolve to the right records.
                            Select Case .Facility.Packer.BatchCreationRuleId
                                Case BatchCreationRuleIndex.BatchPerHarvestDate
                                    .HarvestDate = .Batch.HarvestDate
                                Case BatchCreationRuleIndex.BatchPerPlanting
                                    .HarvestDate = receiptedDate
                            End Select
                        End If
                    Else
                        .HarvestDate = harvestDate
                    End If
                End With
            Next
            ' All rows are processed in one call after the loop, so a failure rejects the whole
            ' batch as one unit within tran.
            Dim processObject As New TransactionManagerProcessObjects(mSysArgs, tran, th)
            tm.Process(processObject)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks that the packrun's facility has a packer and that the product allows packing, before
    ''' any numbers are reserved. It then builds one pack per number from the pack job's values.
    ''' Errors are logged and reported through errMsg with a False result.
    ''' </summary>
    Public Function CreatePacks(ByVal objPackJob As PackJob, ByVal numPacks As Integer, ByRef packNumbers As List(Of String), ByRef errMsg As String, ByVal packWeights As Decimal, ByVal tempPalletId As Integer, packstatus As PackStatus.PackStatusIndex, Optional ByVal MyDbTransaction As System.Data.Common.DbTransaction = Nothing, Optional nextSequenceNumber As Integer = 0) As Boolean
        ' When the caller supplies no transaction, this method owns one: it starts the
        ' object-event cache, commits or rolls back, and closes the connection in Finally.
        Dim CommitAtEnd As Boolean = (MyDbTransaction Is Nothing)
        Dim t As System.Data.Common.DbConnection = Nothing
        Try
            If objPackJob.Packrun.Facility.PackerId <= 0 Then
                errMsg = String.Format("Cannot create packs: Packer not set for facility {0}", objPackJob.Packrun.Facility.FacilityDescription)
                Return False
            End If
            If objPackJob.Product.NoPackingAllowed Then
                errMsg = String.Format("Cannot create packs: Packing not allowed for product {0}", objPackJob.Product.ProductCode)
                Return False
            End If
            ' Numbers are reserved before the working transaction is opened and are committed
            ' independently of it.
            packNumbers = GeneratePackNumbers(mSysArgs, objPackJob.Packrun.FacilityId, numPacks)
            If CommitAtEnd Then
                mSysArgs.ObjectEvents.CacheStart()
                t = mSysArgs.Db.CreateConnection
                t.Open()
                MyDbTransaction = t.BeginTransaction
            End If


            Dim tm As New TransactionManager(mSysArgs, MyDbTransaction)
            Dim th As TransHeader _
                = tm.CreateTransHeader(TransTypeIndex.CreatePacks)



            For Each num In packNumbers
                With th.CreateTransPack
                    .AddNew()
                    .LookupField = num
                    .PlantingId = objPackJob.Packrun.PlantingId
                    .PackrunId = objPackJob.PackrunId
                    .PackedOnDate = objPackJob.PackedOnDate
                    .BestBeforeDate = objPackJob.BestBeforeDate
                    .ProductId = objPackJob.ProductId
                    .PalletId = -1
                    .PackStatusId = packstatus
                    .PackedOrderLineId = objPackJob.OrderLineId
                    .ReTippedPackrunId = -1
                    .DespatchOrderLineId = -1
                    .DespatchDate = EmptyDateValue
                    .PackJobId = objPackJob.ID
                    .DespatchId = -1
                    .Reprint = objPackJob.Reprint
                    ' Contract is true only when the packrun's type is Contract.
                    .Contract = objPackJob.Packrun.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Contract
                    .BatchId = objPackJob.Packrun.BatchId
                    .FacilityId = objPackJob.Packrun.FacilityId
                    .Weight = packWeights
                    .DisplayUntilDate = objPackJob.DisplayUntilDate
                    .HarvestDate = objPackJob.HarvestDate
                    ' A temporary pallet id of zero is stored as -1.
                    .TempPalletId = If(tempPalletId = 0, -1, tempPalletId)
                    ' Sequence numbers are assigned only when a start above zero is given, one per
                    ' pack in order. For example, 7 with three packs gives 7, 8 and 9. The counter
                    ' is ByVal, so the caller's value is unchanged.
                    If nextSequenceNumber > 0 Then
                        .SequenceNumber = nextSequenceNumber
                        nextSequenceNumber += 1
                    End If

                    Dim packrunQcLotId As Integer = -1
                    ' With market requirements on, each pack takes the packrun's active QC lot. A
                    ' packrun with no QC lots, or no active one, aborts the whole creation. With
                    ' market requirements off, the lot stays -1.
                    If Registry.AppReg(mSysArgs).UseMarketRequirements Then
                        If objPackJob.Packrun.PackrunQcLots.Count = 0 Then
                            Throw New Exception("Can not create stock for a packrun without a QC lot set, please set the QC lot on the packrun")
                        Else
                            Dim result As IMethodResult = PackrunQcLot.GetActiveQcLotForPackrun(mSysArgs, objPackJob.PackrunId, packrunQcLotId, MyDbTransaction)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(String.Format("Could not find active QC Lot for packrun {0}: {1}", objPackJob.Packrun.DescriptionField, result.ErrorMessage))
                            End If
                        End If
                    End If
                    .PackrunQcLotId = packrunQcLotId


                End With
            Next

            Dim processObject As New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, th)
            tm.Process(processObject)

            ' The transaction variable is cleared after commit so that an error from
            ' CacheObjectTypeCommit does not try to roll back a committed transaction.
            If CommitAtEnd Then
                MyDbTransaction.Commit()
                MyDbTransaction = Nothing
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return True


        Catch ex As Exception
            mSysArgs.LogError(ex)
            ' Only a transaction this method opened is rolled back and its cache dropped; a
            ' caller's transaction is left for the caller to handle.
            If CommitAtEnd And MyDbTransaction IsNot Nothing Then
                mSysArgs.ObjectEvents.CacheDrop()
                MyDbTransaction.Rollback()
            End If
            errMsg = ex.Message
            Return False
        Finally
            If t IsNot Nothing Then
                t.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates receipted packs (no packrun, pack job or pallet) for a planting and batch, and then
    ''' sends a PackReceiptedNotification for the new pack ids. It returns False with errmsg set on
    ''' any failure. When no transaction is passed, it owns the transaction and cache just as
    ''' CreatePacks does.
    ''' </summary>
    Public Function CreateReceiptedPacks(ByVal plantingId As Integer,
                                         ByVal batchId As Integer,
                                         ByVal productId As Integer,
                                         ByVal packDate As Date,
                                         ByVal facilityId As Integer,
                                         ByRef errmsg As String,
                                            ByRef packNumbers As List(Of String),
                                         ByVal numPacks As Integer,
                                         ByVal packWeights As Decimal,
                                         Optional ByVal pickRateId As Integer = 0,
                                         Optional ByVal receiptedDate As Date = Nothing,
                                         Optional ByVal pickerId As Integer = 0,
                                         Optional ByVal packstatus As PackStatus.PackStatusIndex = Nothing,
                                Optional ByVal MyDbTransaction As System.Data.Common.DbTransaction = Nothing,
                                Optional ByVal receiptAmendment As Boolean = False,
                                Optional ByVal harvestDate As Date = #12/31/2099#,
                                Optional ByVal isFairTrade As Boolean = False,
                                Optional ByVal pickerPacks As Dictionary(Of Integer, Integer) = Nothing,
                                     Optional ByVal deviceName As String = "") As Boolean
        Dim CommitAtEnd As Boolean = (MyDbTransaction Is Nothing)
        Dim t As System.Data.Common.DbConnection = Nothing

        Try
            ' The facility is read through the passed transaction, which is still Nothing when
            ' this method will open its own, before the working transaction exists.
            Dim objFacility As New Facility(mSysArgs, MyDbTransaction)
            Dim result As IMethodResult = objFacility.OpenRecord(facilityId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = result.ErrorMessage
                Return False
            End If
            If objFacility.PackerId <= 0 Then
                errmsg = String.Format("Cannot create packs: Packer not set for facility {0}", objFacility.FacilityDescription)
                Return False
            End If
            ' The batch creation rule is read once here and reused for every pack's harvest date.
            Dim bacr As BatchCreationRuleIndex = objFacility.GetBatchCreationRule

            objFacility = Nothing

            ' Numbers supplied by the caller are reused as given, and numPacks is then ignored.
            ' Only a missing or empty list triggers reservation.
            If packNumbers Is Nothing OrElse packNumbers.Count = 0 Then
                packNumbers = GeneratePackNumbers(mSysArgs, facilityId, numPacks)
            End If

            If CommitAtEnd Then
                mSysArgs.ObjectEvents.CacheStart()
                t = mSysArgs.Db.CreateConnection
                t.Open()
                MyDbTransaction = t.BeginTransaction
            End If

            Dim tm As New TransactionManager(mSysArgs, MyDbTransaction)

            ' Unlike the import path, the bulk-method setting comes from the registry.
            tm.UseBulkMethods = Registry.AppReg(mSysArgs, MyDbTransaction).UseBulkMethods

            Dim th As TransHeader _
                = tm.CreateTransHeader(TransTypeIndex.CreatePacks, deviceName)

            ' Zero pick-rate and picker ids are stored as -1.
            If pickRateId = 0 Then
                pickRateId = -1
            End If
            If pickerId = 0 Then
                pickerId = -1
            End If
            Dim fieldPackQualityId As Integer = -1
            Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs, MyDbTransaction)
            If appReg.EnableFieldPackQuality Then
                fieldPackQualityId = appReg.DefaultFieldPackQualityId
            End If

            appReg = Nothing


            ' With SetReceiptedTime on, a supplied harvest date earlier than EmptyDateValue
            ' replaces packDate. That changes the packed-on date, the best-before and
            ' display-until dates, and the per-planting harvest date below.
            If Registry.AppReg(mSysArgs).SetReceiptedTime AndAlso harvestDate < Torvovia.Interfaces.Constants.EmptyDateValue Then
                packDate = harvestDate
            End If

            Dim product As New Product(mSysArgs, MyDbTransaction)
            Dim filterArguments As New Product.FilterArguments
            filterArguments.Id("=") = productId
            ' Product day counts are fetched once and applied to all packs. An unknown product
            ' leaves no row, so Rows(0) throws and the method returns False.
            Dim productProperties As DataTable = product.FetchListWithProperties(filterArguments, New String() {"BestBeforeDays", "DisplayUntilDays"})
            Dim bestBeforeDays As Integer = RadExtensions.NzInt(productProperties.Rows(0), "BestBeforeDays")
            Dim displayUntilDays As Integer = RadExtensions.NzInt(productProperties.Rows(0), "DisplayUntilDays")
            Dim bestBeforeDate = packDate.AddDays(bestBeforeDays)
            Dim displayUntilDate = packDate.AddDays(displayUntilDays)
            Dim internalPackQualityId As Boolean = New Planting(mSysArgs, MyDbTransaction).GetInternalPackQuality(plantingId)

            For Each num In packNumbers
                If pickerPacks IsNot Nothing Then
                    ' Packs are shared out across pickers in the dictionary's enumeration order,
                    ' with each pack decrementing its picker's remaining count. For example, {5:2,
                    ' 9:1} with three packs gives pickers 5, 5 and 9. The caller's dictionary is
                    ' changed, and too small a total makes First throw.
                    Dim pickerPack As KeyValuePair(Of Integer, Integer) = pickerPacks.Where(Function(x) x.Value > 0).First()
                    pickerId = pickerPack.Key
                    pickerPacks(pickerId) -= 1
                End If
                With th.CreateTransPack
                    .AddNew()
                    .PackId = -1
                    .LookupField = num
                    .PlantingId = plantingId
                    .PackrunId = -1
                    .PackedOnDate = packDate
                    .ProductId = productId
                    .BestBeforeDate = bestBeforeDate
                    .PalletId = -1
                    .PackStatusId = packstatus
                    .PackedOrderLineId = -1
                    .ReTippedPackrunId = -1
                    .DespatchOrderLineId = -1
                    .DespatchDate = EmptyDateValue
                    .PackJobId = -1
                    .DespatchId = -1
                    .BatchId = batchId
                    ' The facility is recorded only for receipt amendments; ordinary receipts
                    ' store -1.
                    .FacilityId = If(receiptAmendment, facilityId, -1)
                    .Weight = packWeights
                    .PickRateId = pickRateId
                    .DisplayUntilDate = displayUntilDate
                    .PickerId = pickerId
                    .FairTrade = isFairTrade
                    If internalPackQualityId Then
                        .FieldPackQualityId = fieldPackQualityId
                    Else
                        .FieldPackQualityId = -1
                    End If

                    ' Per-harvest-date batches take the batch's harvest date, and per-planting
                    ' batches take packDate. Any other rule leaves HarvestDate unset.
                    Select Case bacr
                        Case BatchCreationRuleIndex.BatchPerHarvestDate
                            .HarvestDate = .Batch.HarvestDate
                        Case BatchCreationRuleIndex.BatchPerPlanting
                            .HarvestDate = packDate
                    End Select

                End With
            Next

            Dim processObject As New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, th)
            tm.Process(processObject)

            'Send Pack Receipted notification
            Dim receiptedPackIds As IEnumerable(Of Integer) = th.TransPack.AsEnumerable().Select(Function(bo) bo.PackId).Distinct()
            ' The notification lists the PackId values read from the header rows after Process has
            ' run, with Distinct dropping repeats.
            Dim packReceiptedNotification As New Models.Notifications.PackReceiptedNotification(mSysArgs, MyDbTransaction)
            packReceiptedNotification.PackIds = receiptedPackIds.ToArray()
            ' ThrowIfError turns a failed notification into an exception, so a transaction owned
            ' by this method is rolled back along with the new packs.
            mSysArgs.ObjectEvents.SendNotification(packReceiptedNotification).ThrowIfError()

            If CommitAtEnd Then
                MyDbTransaction.Commit()
                MyDbTransaction = Nothing
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return True


        Catch ex As Exception
            mSysArgs.LogError(ex)
            ' As in CreatePacks, only a self-opened transaction is rolled back; a caller's
            ' transaction stays open for the caller.
            If CommitAtEnd And MyDbTransaction IsNot Nothing Then
                mSysArgs.ObjectEvents.CacheDrop()
                MyDbTransaction.Rollback()
            End If
            errmsg = ex.Message
            Return False
        Finally

            If t IsNot Nothing Then
                t.Close()
            End If

        End Try

    End Function


End Class
