' Keeps process-queue rows, keyed by parent type, process type and parent id, in the caller's
' transaction. All work goes through one ProcessQueue object built in the constructor. Every
' public method returns an empty MethodResult without touching the database when the registry's
' profit-and-loss queue setting is off. Queueing first deletes matching rows and then bulk-inserts
' fresh Pending rows. Deletes and status changes by parent id run in blocks of 1500 and stop at
' the first failed block.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace BusinessObjectHelpers
Public Class ProcessQueueHelper
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    Private _businessObject As ProcessQueue
    Private _enableProfitAndLossProcessQueue As Boolean = False

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _businessObject = New ProcessQueue(_sysArgs, _dbTrans)

        ' The setting is read once here, so an existing helper does not see a later change to it.
        _enableProfitAndLossProcessQueue = Registry.AppReg(_sysArgs, _dbTrans).EnableProfitAndLossProcessQueue
    End Sub

    Public Function QueueItems(items As ProcessQueueItems) As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult

        'Remove existing items from the Process Queue
        Dim methodResult = RemoveItems(items)
        ' Deleting before inserting keeps one queue row per parent id when the same items are
        ' queued again; if the delete fails, nothing is inserted.
        If Not methodResult.IsSuccessful Then Return methodResult

        'Insert the new items into the queue
        Dim blkHelper As New BulkInsertHelper(_sysArgs, _dbTrans)
        blkHelper.Add(_businessObject)

        ' Every parent id gets one row, starting in Pending status, and all rows go to the
        ' database in the single bulk insert below.
        For Each id In items.ParentIds
            Dim newRow = blkHelper.InitNewRow(_businessObject)
            newRow("ParentTypeId") = items.ParentTypeId
            newRow("ProcessTypeId") = items.TypeId
            newRow("ProcessStatusId") = ProcessStatus.ProcessStatusIndex.Pending
            newRow("ParentId") = id

            blkHelper.AddRow(_businessObject, newRow)
        Next

        Return blkHelper.PerformBulkInsert
    End Function

    Public Function RemoveItems(items As ProcessQueueItems) As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult

        'Remove existing items from the Process Queue
        For Each subList In items.ParentIds.InBatches(1500)
            Dim fargs As New ProcessQueue.FilterArguments
            fargs.ParentTypeId = items.ParentTypeId
            fargs.ProcessTypeId = items.TypeId
            fargs.ParentIds = subList.ToList

            _businessObject.EnforceDelete = True
            Dim methodResult = _businessObject.BulkDeleteRecordsByFilterArguments(fargs)
            If Not methodResult.IsSuccessful Then Return methodResult
        Next

        Return New MethodResult
    End Function
    ''' <summary>
    ''' Unlike RemoveItems, this ignores ParentIds: it deletes every InProgress row of this parent
    ''' type and process type.
    ''' </summary>
    Public Function RemoveInProgressItems(items As ProcessQueueItems) As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult

        'Remove existing items from the Process Queue
        Dim fargs As New ProcessQueue.FilterArguments
        fargs.ParentTypeId = items.ParentTypeId
        fargs.ProcessTypeId = items.TypeId
        fargs.ProcessStatusId = ProcessStatus.ProcessStatusIndex.InProgress

        _businessObject.EnforceDelete = True
        Return _businessObject.BulkDeleteRecordsByFilterArguments(fargs)
    End Function
    ''' <summary>
    ''' Sets ProcessStatusId on matching rows block by block and returns the result of the first
    ''' failed update.
    ''' </summary>
    Public Function SetStatus(items As ProcessQueueItems, newStatus As ProcessStatus.ProcessStatusIndex) As IMethodResult
        If Not _enableProfitAndLossProcessQueue Then Return New MethodResult

        For Each subList In items.ParentIds.InBatches(1500)
            Dim fargs As New ProcessQueue.FilterArguments
            fargs.ParentTypeId = items.ParentTypeId
            fargs.ProcessTypeId = items.TypeId
            fargs.ParentIds = subList.ToList

            Dim bulkUpdateField As New BulkUpdateField(ProcessQueue.FieldNames.ProcessStatusId, newStatus)
            Dim methodResult = _businessObject.BulkUpdateFields(fargs, True, {bulkUpdateField})
            If Not methodResult.IsSuccessful Then Return methodResult
        Next

        Return New MethodResult
    End Function
End Class

Public Structure ProcessQueueItems
    Public Property ParentTypeId As ProcessParentType.ProcessParentTypeIndex
    Public Property TypeId As ProcessType.ProcessTypeIndex
    Public Property ParentIds As IEnumerable(Of Int64)

    Sub New(processParentTypeId As ProcessParentType.ProcessParentTypeIndex, processTypeId As ProcessType.ProcessTypeIndex, objectIds As List(Of Long))
        ParentTypeId = processParentTypeId
        TypeId = processTypeId
        ParentIds = objectIds
    End Sub

    Sub New(processParentTypeId As ProcessParentType.ProcessParentTypeIndex, processTypeId As ProcessType.ProcessTypeIndex, objectIds As List(Of Int32))
        ParentTypeId = processParentTypeId
        TypeId = processTypeId
        ' Ids are widened to 64-bit so both constructors give ParentIds the same element type.
        ParentIds = objectIds.ConvertAll(Of Int64)(Function(x) Int64.Parse(x))
    End Sub

End Structure
End Namespace
