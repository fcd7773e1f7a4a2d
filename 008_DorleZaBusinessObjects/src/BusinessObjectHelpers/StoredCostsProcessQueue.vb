' Queues pallet lines for stored-cost recalculation by writing rows to the ProcessQueue table with
' the pallet-line parent type and the recalculate-stored-costs process type. The Queue methods
' each take ids of one kind of source record, reach its pallet lines through SQL joins, and insert
' one queued row per pallet line in groups, skipping lines that already have a row of this type
' with status id 1. Other methods change the status of such rows, delete them for despatches or
' for pallet lines that no longer exist, and clear in-progress rows through ProcessQueueHelper.
' The profit-and-loss queue flag is read from the registry once, in the constructor, and most
' public methods return success with no database work when it is off. SQL built here runs on the
' system arguments and transaction given to the constructor.
Imports System.Data.Common
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace BusinessObjectHelpers

''' <summary>
''' An instance holds no per-call state beyond what the constructor sets, so one instance can serve
''' several calls within the same transaction.
''' </summary>
Public Class StoredCostsProcessQueue
    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction
    ''' <summary>
    ''' Helper built on the same arguments and transaction; SetPalletLinesQueueStatus and
    ''' RemoveInProgressPalletLines hand their work to it.
    ''' </summary>
    Private Property _queue As ProcessQueueHelper
    ''' <summary>
    ''' Starts False and is overwritten in the constructor. RemovePalletLinesFromQueueByDespatchIds
    ''' never reads it, and QueueSundryCostTypePalletLines reaches it only through the Queue methods
    ''' it calls.
    ''' </summary>
    Private Property _enableProfitAndLossProcessQueue As Boolean = False
    Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _queue = New ProcessQueueHelper(sysArgs, dbTrans)
        ' Read once here with the caller's transaction and never read again, so a registry change
        ' made after construction does not reach this instance.
        _enableProfitAndLossProcessQueue = Registry.AppReg(sysArgs, dbTrans).EnableProfitAndLossProcessQueue
    End Sub

    ''' <summary>
    ''' Sets the status of the given pallet lines' recalculation rows through ProcessQueueHelper.
    ''' With the flag off or an empty id list it returns success without calling the helper. There
    ''' is no Try, so an exception raised during the call reaches the caller instead of becoming a
    ''' failed result.
    ''' </summary>
    Public Function SetPalletLinesQueueStatus(palletLineIds As IEnumerable(Of Integer), newStatus As ProcessStatus.ProcessStatusIndex) As IMethodResult
        ' OrElse short-circuits, so palletLineIds is not enumerated at all when the flag is off.
        If Not _enableProfitAndLossProcessQueue OrElse palletLineIds.Count() = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ' The parent type and process type limit the change to this class's rows. ToList copies
        ' the ids into a list, so a lazy sequence is enumerated a second time here after Count.
        Dim args As New ProcessQueueItems(ProcessParentType.ProcessParentTypeIndex.PalletLine, ProcessType.ProcessTypeIndex.RecalculateStoredCosts, palletLineIds.ToList)
        Return _queue.SetStatus(args, newStatus)
    End Function

    ''' <summary>
    ''' Sets the status of ProcessQueue rows for pallet lines matched by filterArgs. The filter may
    ''' refer to Batch, Planting, SupplierModule, PalletLine or ProcessQueue columns, all of which
    ''' are joined in the subquery. It returns success without work when the flag is off, and
    ''' because there is no Try, database errors propagate to the caller.
    ''' </summary>
    Public Function UpdatePalletLinesQueueStatus(filterArgs As IFilterArguments, newStatus As ProcessStatus.ProcessStatusIndex) As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ' Non-empty filter text is extended with AND rather than given its own WHERE, so it must
        ' already open the clause. With no filter, " WHERE " is supplied so the fixed type
        ' conditions still follow a WHERE. For example, no filters yields "... WHERE
        ' (ProcessQueue.ParentTypeId = n) AND (...)".
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        If where.Length = 0 Then
            where = " WHERE "
        Else
            where = where & " AND "
        End If

        ' The filter and the type conditions are applied inside the subquery, which returns
        ' ParentIds. The outer UPDATE then sets the status id on the ProcessQueue rows with those
        ' ParentIds. The enum values are formatted into the text as integers, not bound as
        ' parameters.
        Dim sql As String = String.Format(
            "
                UPDATE ProcessQueue SET ProcessStatusId = {0}
                WHERE
                    ProcessQueue.ParentId IN (
                        SELECT
                            ProcessQueue.ParentId
                        FROM
                            Batch
                            INNER JOIN Planting ON Batch.PlantingId = Planting.PlantingId
                            INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
                            INNER JOIN PalletLine ON Batch.BatchId = PalletLine.BatchId
                            AND Batch.BatchId = PalletLine.BatchId
                            INNER JOIN ProcessQueue ON PalletLine.PalletLineId = ProcessQueue.ParentId
                        {1}
                            (ProcessQueue.ParentTypeId = {2}) AND (ProcessQueue.ProcessTypeId = {3})
                    )
            ",
            CInt(newStatus), where, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine), CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
        Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, filterArgs, sql)
            Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
        End Using
        ' Success is returned whatever number of rows was changed, including none.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Deletes the recalculation rows of pallet lines on pallets linked to the given despatches
    ''' through DespatchPallet. Unlike the other public entry points it never checks the flag, so it
    ''' runs even when the queue is disabled. An empty list returns success before any SQL is built.
    ''' Having no access modifier, it is Public like any other VB class method.
    ''' </summary>
    Function RemovePalletLinesFromQueueByDespatchIds(despatchIds As List(Of Integer)) As IMethodResult
        If despatchIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try
            Dim fa As New Torvovia.Core.FilterArguments
            ' All despatch ids go into a single IN filter on DespatchPallet.DespatchId. The WHERE
            ' text generated from it is placed inside the subquery below.
            fa.FilterParameters.Add(New Torvovia.Core.FilterParameter("[dbo].[DespatchPallet]", "DespatchId", DbType.Int32, despatchIds, "IN"))
            Dim where As String = Data.CreateWhereFromArrayList(fa)
            ' The filter narrows only the pallet lines. The outer conditions then restrict
            ' deletion to pallet-line recalculation rows whose status id is the literal 2, so rows
            ' with any other status for those pallet lines stay in place.
            Dim sql As String = String.Format("
                    DELETE FROM ProcessQueue 
                    WHERE ProcessQueue.ParentId IN (
                        SELECT PalletLine.PalletLineId
                        FROM PalletLine INNER JOIN
                                DespatchPallet ON PalletLine.PalletId = DespatchPallet.PalletId
                            {0}
                    ) AND ProcessQueue.ParentTypeId = {1} 
                    AND ProcessQueue.ProcessTypeId = {2} 
                    AND ProcessQueue.ProcessStatusId = {3}",
                                       where, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine), CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts), 2)
            ' The WHERE text is already part of sql, and fa is passed to the command builder
            ' together with it.
            Using cmd As DbCommand = Data.CreateCommandIgnoreCreatingWhere(_sysArgs.Db, _dbTrans, fa, sql)
                Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
            End Using
        Catch ex As Exception
            ' Any failure, including one while building the filter, comes back as a failed result
            ' rather than being thrown.
            Return (New MethodResult(ex))
        End Try

        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
    End Function


    ''' <summary>
    ''' Cleans up in two steps. First it deletes queue rows whose pallet line no longer exists, then
    ''' it removes in-progress rows of this type through the helper. If the first step fails, its
    ''' result is returned and the helper is not called. With the flag off, neither step runs.
    ''' </summary>
    Public Function RemoveInProgressPalletLines() As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Dim result As IMethodResult = RemoveNonExistantPalletLines()
        If Not result.IsSuccessful Then Return result
        ' The object sets only the parent type and process type, so the helper is asked about this
        ' class's rows alone.
        Return _queue.RemoveInProgressItems(New ProcessQueueItems() With {.ParentTypeId = ProcessParentType.ProcessParentTypeIndex.PalletLine, .TypeId = ProcessType.ProcessTypeIndex.RecalculateStoredCosts})
    End Function

    ''' <summary>
    ''' Observed that pallet line which is being processed is now deleted, this code deletes all such process queue items
    ''' </summary>
    Private Function RemoveNonExistantPalletLines() As IMethodResult
        Try

            ' Called from RemoveInProgressPalletLines after its flag check, so this statement has
            ' no flag check of its own. Only this class's pallet line rows are removed. Errors come
            ' back as a failed result, which stops the caller.
            Dim sql As String = "DELETE FROM ProcessQueue WHERE ProcessQueue.ParentTypeId = @ParentTypeId AND ProcessQueue.ProcessTypeId = @ProcessTypeId AND NOT EXISTS (SELECT PalletLineId FROM PalletLine WHERE PalletLine.PalletLineId = ProcessQueue.ParentId)"
            ' The type values are bound as @ParentTypeId and @ProcessTypeId parameters rather than
            ' formatted into the text. NOT EXISTS matches each queue row's ParentId against
            ' PalletLine.PalletLineId.
            Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
            End Using
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
    End Function


    ''' <summary>
    ''' Queues recalculation for the parents of the given cost records. parent must be a
    ''' BaseBusinessClass; otherwise the DirectCast throws and the caught exception is returned as a
    ''' failure. FetchParentIds maps the cost ids to parent ids, and the parent's runtime type then
    ''' picks which Queue method receives them. Types not listed, and payment-account costs when
    ''' payment accounts are off, fall through to success with nothing queued.
    ''' </summary>
    Public Function QueuePalletLinesWithCosts(parent As ICharacteristicParent, costIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Dim bo As BaseBusinessClass = DirectCast(parent, BaseBusinessClass)
            Dim sysArgs As ISystemArguments = bo.SysArgs
            Dim dbTrans As DbTransaction = bo.DbTransaction
            Dim retval As DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer)) = parent.FetchParentIds(costIds)
            ' A failed lookup is raised as a MethodResultException, so no ids are used and the
            ' lookup's own result is what the caller receives.
            retval.Result.ThrowIfError()
            Dim parentIds As IEnumerable(Of Integer) = retval.Value
            ' Types are compared for equality, so only these exact classes match. A subclass of
            ' one of them falls through to the end and returns success.
            Select Case DirectCast(parent, Object).GetType()
                Case GetType(DespatchSundryCost)
                    Return QueueDespatchPalletLines(parentIds)
                Case GetType(PackrunOperationalCost)
                    Return QueuePackrunPalletLines(parentIds)
                Case GetType(CreditNoteOperationalCost)
                    Return QueueCreditNotePalletLines(parentIds)
                Case GetType(PaymentAccountOperationalCost)
                    ' Payment-account costs go to a separate flagging call with duplicate parent
                    ' ids removed, using the parent object's system arguments and transaction
                    ' instead of this instance's. The pallet-line queue is not written on this
                    ' path.
                    Dim _appReg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(sysArgs, dbTrans)
                    If _appReg.UsePaymentAccounts Then
                        Return PaymentAccountOperationalCost.FlagPaymentAccountForCostRecalculation(sysArgs, dbTrans, parentIds.Distinct())
                    End If
            End Select
        Catch exMr As MethodResultException
            ' The result carried by the exception is returned as is, keeping its details rather
            ' than being wrapped in a new MethodResult.
            Return exMr.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Queues every pallet line on the given pallets, using the pattern shared by the Queue methods
    ''' below. With the flag off nothing runs. Otherwise -1 is removed, the ids are taken in groups
    ''' from InBatches, and each group becomes one INSERT ... SELECT adding a row per matching
    ''' pallet line with the Queued status. An exception ends the loop and is returned as a failed
    ''' result; groups already inserted remain in the transaction.
    ''' </summary>
    Public Function QueuePalletPalletLines(palletIds As IEnumerable(Of Integer)) As IMethodResult

        Try
            ' Size passed to InBatches, which bounds how many ids are written into one IN list.
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            ' Except removes -1 and also drops duplicate ids, because it returns a set difference.
            ' For example, {5, -1, 5, 7} becomes {5, 7}.
            palletIds = palletIds.Except(New Integer() {-1})
            For Each batchIds In palletIds.InBatches(batchSize)
                ' Ids are joined into the SQL as literal integers, while the type and status
                ' values are parameters. NOT EXISTS skips pallet lines that already have a row of
                ' this type whose status id is 1; a row with any other status id does not prevent
                ' a new one. Every inserted row gets the same DeletedDate, written as a literal
                ' and parsed by CONVERT with style 102.
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine
                    WHERE 
                        PalletLine.PalletId IN({String.Join(",", batchIds)}) 
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                ' A new command is built and disposed for each group, all on the same transaction.
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, reaching pallet lines through DespatchPallet, so the
    ''' ids are despatch ids. QueuePalletLinesWithCosts and QueueSundryCostTypePalletLines both send
    ''' ids here.
    ''' </summary>
    Public Function QueueDespatchPalletLines(despatchIds As IEnumerable(Of Integer)) As IMethodResult

        Try
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            despatchIds = despatchIds.Except(New Integer() {-1})
            For Each batchIds In despatchIds.InBatches(batchSize)
                ' A pallet line is selected when its pallet appears in DespatchPallet under any
                ' despatch id in the group.
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine INNER JOIN DespatchPallet ON DespatchPallet.PalletId = PalletLine.PalletId
                    WHERE 
                        DespatchPallet.DespatchId IN({String.Join(",", batchIds)}) 
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, keyed on inwards receipt ids through
    ''' InwardsReceiptPallet.
    ''' </summary>
    Public Function QueueInwardsReceiptPalletLines(inwardsReceiptIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            inwardsReceiptIds = inwardsReceiptIds.Except(New Integer() {-1})
            For Each batchIds In inwardsReceiptIds.InBatches(batchSize)
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine INNER JOIN InwardsReceiptPallet ON InwardsReceiptPallet.PalletId = PalletLine.PalletId
                    WHERE 
                        InwardsReceiptPallet.InwardsReceiptId IN({String.Join(",", batchIds)}) 
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, keyed on purchase order ids. Pallet lines are
    ''' reached through the inwards receipt that each order points to via
    ''' PurchaseOrder.InwardsReceiptId, so an order with no matching inwards receipt queues nothing.
    ''' </summary>
    Public Function QueuePurchaseOrderPalletLines(purchaseOrderIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            purchaseOrderIds = purchaseOrderIds.Except(New Integer() {-1})
            For Each batchIds In purchaseOrderIds.InBatches(batchSize)
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine 
                        INNER JOIN InwardsReceiptPallet ON InwardsReceiptPallet.PalletId = PalletLine.PalletId
                        INNER JOIN InwardsReceipt ON InwardsReceiptPallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                        INNER JOIN PurchaseOrder ON PurchaseOrder.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
                    WHERE 
                        PurchaseOrder.PurchaseOrderId IN({String.Join(",", batchIds)}) 
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, keyed on credit note ids through CreditPallet.
    ''' QueuePalletLinesWithCosts calls it for credit note operational costs.
    ''' </summary>
    Public Function QueueCreditNotePalletLines(creditNoteIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            creditNoteIds = creditNoteIds.Except(New Integer() {-1})
            For Each batchIds In creditNoteIds.InBatches(batchSize)
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine INNER JOIN CreditPallet ON CreditPallet.PalletId = PalletLine.PalletId
                    WHERE 
                        CreditPallet.CreditNoteId IN({String.Join(",", batchIds)})
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, keyed on debit note ids through DebitPallet.
    ''' </summary>
    Public Function QueueDebitNotePalletLines(debitNoteIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            Dim batchSize As Integer = 1500
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            debitNoteIds = debitNoteIds.Except(New Integer() {-1})
            For Each batchIds In debitNoteIds.InBatches(batchSize)
                Dim sql As String = $"
                    INSERT INTO ProcessQueue (
                        {ProcessQueue.FieldNames.ParentTypeId}, 
                        {ProcessQueue.FieldNames.ProcessTypeId}, 
                        {ProcessQueue.FieldNames.ProcessStatusId}, 
                        {ProcessQueue.FieldNames.ParentId}, 
                        {ProcessQueue.FieldNames.DeletedDate}
                    )
                    SELECT 
                        @ParentTypeId, 
                        @ProcessTypeId, 
                        @ProcessStatusId, 
                        PalletLineId AS ParentId, 
                        CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                    FROM PalletLine INNER JOIN DebitPallet ON DebitPallet.PalletId = PalletLine.PalletId
                    WHERE 
                        DebitPallet.DebitNoteId IN({String.Join(",", batchIds)})
                        AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as QueuePalletPalletLines, keyed on packrun ids. A pallet line is chosen when
    ''' its pack job belongs to a listed packrun or its pallet's TippedPackrunId is listed.
    ''' </summary>
    Public Function QueuePackrunPalletLines(packrunIds As IEnumerable(Of Integer)) As IMethodResult
        Try
            ' Half the size used elsewhere, because each group's ids are written twice into the
            ' SQL. A full group of 750 therefore puts 1,500 literals into one statement, the same
            ' as a full group in the other methods.
            Dim batchSize As Integer = 750
            If Not _enableProfitAndLossProcessQueue Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            packrunIds = packrunIds.Except(New Integer() {-1})
            For Each batchIds In packrunIds.InBatches(batchSize)
                ' Both joins are inner joins, so a pallet line with no PackJob row is not picked
                ' even when its pallet's TippedPackrunId matches.
                Dim sql As String = $"
                        INSERT INTO ProcessQueue (
                            {ProcessQueue.FieldNames.ParentTypeId}, 
                            {ProcessQueue.FieldNames.ProcessTypeId}, 
                            {ProcessQueue.FieldNames.ProcessStatusId}, 
                            {ProcessQueue.FieldNames.ParentId}, 
                            {ProcessQueue.FieldNames.DeletedDate}
                        )
                        SELECT 
                            @ParentTypeId, 
                            @ProcessTypeId, 
                            @ProcessStatusId, 
                            PalletLineId AS ParentId, 
                            CONVERT(DATETIME, '2099-12-31', 102) AS DeletedDate 
                        FROM PalletLine INNER JOIN 
                            PackJob ON PackJob.PackJobId = PalletLine.PackJobId INNER JOIN
                            Pallet ON Pallet.PalletId = PalletLine.PalletId
                        WHERE
                            (PackJob.PackrunId IN({String.Join(",", batchIds)}) OR Pallet.TippedPackrunId IN ({String.Join(",", batchIds)}))
                            AND NOT EXISTS(SELECT pq.ParentId FROM ProcessQueue pq WHERE pq.ParentTypeId = @ParentTypeId AND pq.ProcessTypeId = @ProcessTypeId AND pq.ParentId = PalletLine.PalletLineId AND pq.ProcessStatusId = 1)
                    "
                Using cmd As DbCommand = Data.CreateCommand(_sysArgs.Db, _dbTrans, sql)
                    _sysArgs.Db.AddInParameter(cmd, "ParentTypeId", DbType.Int32, CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessTypeId", DbType.Int32, CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts))
                    _sysArgs.Db.AddInParameter(cmd, "ProcessStatusId", DbType.Int32, CInt(ProcessStatus.ProcessStatusIndex.Queued))

                    Data.ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
                End Using
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Queues recalculation for the records that carry the given sundry cost types. It reads the
    ''' view rows for those types, groups them by CharacteristicParentId, and passes each group's
    ''' distinct ParentId values to the Queue method for that parent kind. It has no flag check of
    ''' its own; the Queue methods it calls perform that check.
    ''' </summary>
    Public Function QueueSundryCostTypePalletLines(sundryCostTypeIds As List(Of Integer)) As IMethodResult
        Try
            Dim da As New vw_SundryCostTypeToCharacteristicParent.FilterArguments
            da.SundryCostTypeIds("=") = sundryCostTypeIds
            Dim tbl As DataTable = New vw_SundryCostTypeToCharacteristicParent(_sysArgs, _dbTrans).ListAsDataTable(da)
            ' One group per CharacteristicParentId value, with the ParentIds inside each group
            ' deduplicated before use.
            For Each cptId In tbl.AsEnumerable.GroupBy(Function(dr) dr.NzInt("CharacteristicParentId"))
                Dim parentIds As IEnumerable(Of Integer) = cptId.[Select](Function(dr) dr.NzInt("ParentId")).Distinct()
                Select Case cptId.Key
                    ' Despatch, CashOnDelorvery, CreditNote and DebitNote parents all go to
                    ' QueueDespatchPalletLines, so their ids are used as despatch ids in the
                    ' DespatchPallet join. Parent kinds not listed here are skipped without error.
                    Case CharacteristicParent.CharacteristicParentIndex.Despatch,
                             CharacteristicParent.CharacteristicParentIndex.CashOnDelorvery,
                             CharacteristicParent.CharacteristicParentIndex.CreditNote,
                             CharacteristicParent.CharacteristicParentIndex.DebitNote
                        ' ThrowIfError turns a failed result into a MethodResultException, caught
                        ' below, so the first failing group stops the loop. Rows queued for
                        ' earlier groups stay in the transaction.
                        QueueDespatchPalletLines(parentIds).ThrowIfError()
                    Case CharacteristicParent.CharacteristicParentIndex.Packrun
                        QueuePackrunPalletLines(parentIds).ThrowIfError()
                    Case CharacteristicParent.CharacteristicParentIndex.PurchaseOrder
                        QueuePurchaseOrderPalletLines(parentIds).ThrowIfError()
                End Select
            Next

        Catch exMr As MethodResultException
            Return exMr.MethodResult
        Catch ex As Exception
            Return (New MethodResult(ex))
        End Try
        ' Also reached when the view returns no rows, in which case nothing is queued.
        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
    End Function


End Class

End Namespace
