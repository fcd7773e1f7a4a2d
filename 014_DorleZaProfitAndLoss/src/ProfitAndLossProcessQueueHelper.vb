' Rebuilds profit and loss figures for despatches and takes their pallet lines out of the
' stored-costs process queue. The one public entry, CalculateProfitAndLossUsingProcessQueue, runs
' these phases in order: claim a shared in-progress flag, optionally recalculate stored costs and
' subsidies, choose the despatch ids, build summaries batch by batch, distribute excluded product
' costs, recalculate payment account costs, then clean up the queue. Queued despatch ids come from
' waiting queue rows. Pallets tipped onto packruns are then followed recursively, so despatches of
' repacked product are found too. The registry flag is shared between runs and is cleared in the
' Finally block only by the run that set it.
Imports System.Data.Common
Imports System.Threading
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces.Structures
Imports DorleZa.ApplicationLogic
Imports DorleZa.ApplicationLogic.StoredCosts
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ProfitAndLossProcessQueueHelper
    ''' <summary>
    ''' Progress callback. The percentage is 0 or 100 for phase messages, and the completed share of
    ''' despatches while batches run.
    ''' </summary>
    Public Event LogMessage(
       ByVal percentage As Decimal, ByVal message As String)

    ''' <summary>
    ''' When True, despatch ids come from a date and season lookup instead of the waiting queue
    ''' rows.
    ''' </summary>
    Public Property CalculateEverything As Boolean = False
    ''' <summary>
    ''' Read only when CalculateEverything is True, where it is passed with the season to the
    ''' despatch lookup.
    ''' </summary>
    Public Property CalculateFromDate As DateTime = Constants.EmptyDateValue
    ''' <summary>
    ''' A value of zero or less means no season filter for the queue reset, the stored-cost filter
    ''' and the queued-id query. It is still passed to the full despatch lookup.
    ''' </summary>
    Public Property CalculateSeasonId As Int32 = -1
    Private Property _sysArgs As ISystemArguments
    ' Set once this run has set the in-progress flag, so that only its owner clears it.
    Private _ownsCalculation As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me._sysArgs = sysArgs
    End Sub

    'populates the despatch product summary table
    Public Function CalculateProfitAndLossUsingProcessQueue(Optional ByVal cancellationToken As CancellationToken? = Nothing) As IMethodResult
        Dim despatchIdsToProcess As List(Of Int32)
        Try
            ' A busy refusal returns here without taking ownership, so the Finally block leaves
            ' the other run's flag alone. Any later failure inside BeforeRecalculate happens after
            ' ownership is taken, so the flag still gets cleared.
            Dim result As IMethodResult = BeforeRecalculate()
            If result.IsSuccessful = False Then
                Return result
            End If

            'Calculate stored costs separately
            If Registry.AppReg(Me._sysArgs).UseStoredCosts Then
                RaiseEvent LogMessage(0, "Calculating stored costs.")
                ' The token is optional and is only checked between phases and batches, so a
                ' transaction already under way finishes before cancellation takes effect.
                If cancellationToken.HasValue Then
                    cancellationToken.GetValueOrDefault.ThrowIfCancellationRequested()
                End If
                'All or nothing - wrap in transaction
                result = Torvovia.Core.Util.WrapActionInTransaction(Me._sysArgs, Function(ByVal tx As DbTransaction) CalculateCosts(tx) _
                                                      , False)
                result.ThrowIfError()
                RaiseEvent LogMessage(0, "Stored costs calculated.")
            End If
            If cancellationToken.HasValue Then
                cancellationToken.GetValueOrDefault.ThrowIfCancellationRequested()
            End If
            If Registry.AppReg(Me._sysArgs).UsePaymentAccounts Then
                RaiseEvent LogMessage(100, "Calculating subsidies.")
                'This runs on its own
                result = Torvovia.Core.Util.WrapActionInTransaction(Me._sysArgs, Function(ByVal tx As DbTransaction) New Payments.Subsidies.SubsidyCalculator(Me._sysArgs, tx).CalculateSubsidies(), False)
                ' A subsidy failure is only logged. Unlike stored costs, it does not stop the run.
                If Not result.IsSuccessful Then
                    RaiseEvent LogMessage(100, "Subsidies calculation failed: " & result.ErrorMessage)
                Else
                    RaiseEvent LogMessage(100, "Calculated subsidies.")
                End If
            End If

            'Retrieve dispatch ids to process
            If Me.CalculateEverything Then
                despatchIdsToProcess = New Despatch(Me._sysArgs).GetDespatchIdsForProfitAndLossCalculation(Me.CalculateFromDate, Me.CalculateSeasonId)
            Else
                Dim despatchIdsReturnValue As ReturnValue(Of List(Of Int32)) = Me.FetchQueuedDespatchIds()
                ' A None result (nothing queued) or any other unsuccessful status leaves the list
                ' Nothing, so the batch phase is skipped. Only RequestedResourceNotAvailable is
                ' raised and ends the run.
                If despatchIdsReturnValue.Result.IsSuccessful Then
                    despatchIdsToProcess = despatchIdsReturnValue.Value
                End If
                If despatchIdsReturnValue.Result.Result = IMethodResult.MethodResultStatus.RequestedResourceNotAvailable Then
                    despatchIdsReturnValue.Result.Throw()
                End If
            End If

            If despatchIdsToProcess IsNot Nothing AndAlso despatchIdsToProcess.Count > 0 Then
                RaiseEvent LogMessage(0, String.Format("Calculating Profit & Loss for {0} despatches in batches.", despatchIdsToProcess.Count))
                Dim totalProcessed As New List(Of Int32)
                ' Each batch of up to 100 ids gets its own transaction, so one batch's summary
                ' rows and queue removals go together.
                For Each despatchIds As IEnumerable(Of Int32) In despatchIdsToProcess.InBatches(100)
                    result = Torvovia.Core.Util.WrapActionInTransaction(Me._sysArgs, Function(ByVal tx As DbTransaction) ProcessBatchUsingTransaction(tx, despatchIds.ToList), False)
                    totalProcessed.AddRange(despatchIds.ToList)
                    ' The `/` operator divides as Double before the conversion. For example, 250
                    ' ids give batches of 100, 100 and 50, which report 40, 80 and 100 percent.
                    RaiseEvent LogMessage(CType((totalProcessed.Count / despatchIdsToProcess.Count) * 100, Decimal), String.Format("Calculated Profit & Loss for {0}/{1} despatches.", totalProcessed.Count, despatchIdsToProcess.Count))
                    If cancellationToken.HasValue Then
                        cancellationToken.GetValueOrDefault.ThrowIfCancellationRequested()
                    End If
                Next

                'Do a final check to distribute excluded product costs 
                result = New DespatchProductSummaryChargeLineCalculator(Me._sysArgs, Nothing).DistributeExcludedProductCosts()
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(result.ErrorMessage)
                End If
            End If

            If Registry.AppReg(Me._sysArgs).UsePaymentAccounts Then
                If cancellationToken.HasValue Then
                    cancellationToken.GetValueOrDefault.ThrowIfCancellationRequested()
                End If
                RaiseEvent LogMessage(100, "Calculating payment account costs.")
                ' Payment account costs are recalculated after the despatch summaries. No
                ' transaction and no worker are passed.
                result = Costs.PaymentAccountCostCalculator.RecalculatePaymentAccountCosts(Me._sysArgs, Nothing, CType(Nothing, System.ComponentModel.BackgroundWorker))
                result.ThrowIfError()
                RaiseEvent LogMessage(100, "Calculated payment account costs.")
            End If

            RaiseEvent LogMessage(100, "Cleaning up process queue.")
            ' Removes queue rows still marked in progress, so the queue is left with no rows
            ' claimed by this run.
            result = New BusinessObjectHelpers.StoredCostsProcessQueue(Me._sysArgs, Nothing).RemoveInProgressPalletLines
            If Not result.IsSuccessful Then
                Return result
            End If
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As OperationCanceledException
            RaiseEvent LogMessage(100, "Calculation cancelled.")
            Return New MethodResult(IMethodResult.MethodResultStatus.None)
        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            ' Runs on every exit from the Try, including errors and cancellation, so the
            ' in-progress flag this run set is cleared; a run refused as busy leaves it to its owner.
            If Me._ownsCalculation Then
                Me._ownsCalculation = False
                AfterRecalculate()
            End If
        End Try

        ' Reached only when no earlier Return or Catch has produced a result.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Private Function ProcessBatchUsingTransaction(ByVal dbTrans As DbTransaction,
                                                 ByVal despatchIds As List(Of Int32)) As IMethodResult
        ' The summary calculation is told not to use the queue, because this method removes the
        ' batch's queue rows itself in the same transaction.
        Dim result As IMethodResult = New ProfitAndLossCalculation(Me._sysArgs, dbTrans) With {.UseProcessQueue = False}.CreateDespatchProductSummaryRecordsByDespatchIds(despatchIds.AsEnumerable)
        If Not result.IsSuccessful Then
            Return result
        End If

        Return RemovePalletLinesFromProcessQueue(dbTrans, despatchIds)
    End Function

    ''' <summary>
    ''' Runs inside the stored-cost transaction. It forwards the calculator's progress reports to
    ''' the LogMessage event and limits the work to CalculateSeasonId when that is positive.
    ''' </summary>
    Private Function CalculateCosts(ByVal dbTrans As DbTransaction) As Object
        Dim LogMessageAction = Sub(percent, msg) RaiseEvent LogMessage(CDec(percent), CStr(msg))
        ' Unlike the summary calculation, the stored-cost calculator works from the process queue.
        Dim storedCostsCalculator As New StoredCosts.StoredCostCalculator(Me._sysArgs, dbTrans) With {.UseProcessQueue = True}
        storedCostsCalculator.ReportProgress = LogMessageAction 'Raise event
        Dim filterArguments As New StoredCosts.StoredCostCalculationFilterArguments
        If Me.CalculateSeasonId > 0 Then
            filterArguments.set_SeasonId("=", Me.CalculateSeasonId)
        End If
        Return storedCostsCalculator.RecalculatePalletLineStoredCosts(filterArguments)
    End Function

    ''' <summary>
    ''' Claims the shared registry flag, then resets matching queue rows to waiting so that
    ''' FetchQueuedDespatchIds, which reads only waiting rows, picks them up again.
    ''' </summary>
    Private Function BeforeRecalculate() As IMethodResult
        If Registry.AppReg(Me._sysArgs).StoredCostCalculationInProgress Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequestedResourceNotAvailable, "The Profit & Loss calculator is currently busy. Please try again later.")
        End If

        Registry.AppReg(Me._sysArgs).StoredCostCalculationInProgress = True
        Me._ownsCalculation = True

        'Force refresh the stored costs queue - release all currently
        'in progress and set to waiting
        Dim queue As New BusinessObjectHelpers.StoredCostsProcessQueue(Me._sysArgs, Nothing)
        Dim filterArgs As New FilterArguments
        If Me.CalculateSeasonId > 0 Then
            filterArgs.FilterParameters.Add(New FilterParameter("[dbo].[Planting]", "SeasonId", DbType.Int32, Me.CalculateSeasonId, "="))
        End If
        Dim result As IMethodResult = queue.UpdatePalletLinesQueueStatus(filterArgs,
                                                                         ProcessStatus.ProcessStatusIndex.waiting)
        If Not result.IsSuccessful Then
            Return result
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Clears the shared flag whoever set it. Within this class it is called only from the Finally
    ''' block of a run that owns the flag.
    ''' </summary>
    Public Function AfterRecalculate() As IMethodResult
        Registry.AppReg(Me._sysArgs).StoredCostCalculationInProgress = False
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Returns the distinct despatch ids linked to waiting stored-cost queue rows, plus the
    ''' despatches reached through tipped packruns. An exception comes back inside the ReturnValue
    ''' instead of being thrown.
    ''' </summary>
    Public Function FetchQueuedDespatchIds() As ReturnValue(Of List(Of Int32))
        Try
            ' ISNULL turns a pallet with no despatch, or no tipped packrun, into -1 so that each
            ' row keeps both columns. The season filter is added only for a positive season id.
            Dim sql As String = String.Format("
                SELECT DISTINCT ISNULL(DespatchPallet.DespatchId, -1) AS DespatchId
                                , ISNULL(Pallet.TippedPackrunId, -1) AS TippedPackrunId
                FROM    ProcessQueue INNER JOIN
		                PalletLine ON ProcessQueue.ParentId = PalletLine.PalletLineId INNER JOIN
		                Pallet ON PalletLine.PalletId = Pallet.PalletId INNER JOIN
                        Batch ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                        Planting ON Planting.PlantingId = Batch.PlantingId LEFT OUTER JOIN
                        DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId LEFT OUTER JOIN
		                Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID LEFT OUTER JOIN
		                [Order] ON Despatch.OrderID = [Order].OrderID AND [Order].OrderTypeID = 1
                WHERE   (ProcessQueue.ParentTypeId = {0}) 
                AND     (ProcessQueue.ProcessTypeId = {1}) 
                AND     (ProcessQueue.ProcessStatusId = {2})
                {3}
            ", CInt(ProcessParentType.ProcessParentTypeIndex.PalletLine),
            CInt(ProcessType.ProcessTypeIndex.RecalculateStoredCosts),
            CInt(ProcessStatus.ProcessStatusIndex.waiting),
            If(Me.CalculateSeasonId > 0, String.Format(" AND Planting.SeasonId = {0}", Me.CalculateSeasonId), String.Empty))
            Using cmd As DbCommand = Data.CreateCommand(Me._sysArgs.Db, Nothing, sql)
                Dim originalTable As DataTable = Data.ExecuteDataTable(Me._sysArgs, Nothing, cmd)
                ' Nothing queued gives status None with a message. The caller treats this as
                ' having no despatches to process.
                If originalTable Is Nothing OrElse originalTable.Rows.Count = 0 Then Return New ReturnValue(Of List(Of Int32))(New MethodResult(IMethodResult.MethodResultStatus.None, "Profit & Loss is already update to date. Skipping..."))

                'Fetch the original dispatches that left the packhouse despatch
                Dim listOfDespatchIds As List(Of Int32) = (From dr As DataRow In originalTable.AsEnumerable Select dr.NzInt("DespatchID")).Distinct.ToList
                'Fetch all of the rows that have not left the packhouse despatch but have been repacked from orignal pallets that went out                
                Dim listOfTippedPackrunIds = (From dr As DataRow In originalTable.AsEnumerable Select dr.NzInt("TippedPackrunId")).Distinct.ToList
                ' Adds the despatches of product repacked from the queued pallets' tipped
                ' packruns. This list is already de-duplicated by FetchDispatchIdsRecursive.
                listOfDespatchIds.AddRange(Me.FetchDispatchIdsRecursive(listOfTippedPackrunIds))
                If listOfDespatchIds.Contains(-1) Then
                    listOfDespatchIds.Remove(-1)
                End If

                ' A final Distinct removes ids found both directly and through tipped packruns.
                Return New ReturnValue(Of List(Of Int32))(listOfDespatchIds.Distinct.ToList)
            End Using
        Catch ex As Exception
            Return New ReturnValue(Of List(Of Int32))(ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes one -1 entry from the caller's list. It then uses that list as the visited set and a
    ''' copy of it as the first set of packruns to follow.
    ''' </summary>
    Private Function FetchDispatchIdsRecursive(ByVal tippedOnPackrunIds As List(Of Int32)) As List(Of Int32)
        If tippedOnPackrunIds.Contains(-1) Then tippedOnPackrunIds.Remove(-1)
        If tippedOnPackrunIds.Count = 0 Then Return New List(Of Int32)
        Dim allDespatchData As New DataTable
        Me.RecursiveTippedDataFetch(tippedOnPackrunIds, tippedOnPackrunIds.ToList, allDespatchData)
        Return (From dr As DataRow In allDespatchData.AsEnumerable Select dr.NzInt("DespatchID")).Distinct.ToList
    End Function

    ''' <summary>
    ''' Follows packruns level by level and accumulates rows in allDespatchData. For example,
    ''' packrun 5 yields pallets tipped onto packrun 7; 7 is new, so it is fetched, and if that
    ''' returns 5 again, 5 is already visited and the recursion stops.
    ''' </summary>
    Private Sub RecursiveTippedDataFetch(ByVal allPackrunIds As List(Of Int32),
                                         ByVal tippedOnPackrunIds As List(Of Int32),
                                         ByVal allDespatchData As DataTable)

        Dim despatchData As DataTable = Me.FetchDespatchDataFromTipped(tippedOnPackrunIds)
        allDespatchData.Merge(despatchData)
        'Get the unique list of furhter packruns to proess (not already processed)
        Dim newTippedPackIds As List(Of Int32) = (From dr As DataRow In despatchData.AsEnumerable Select dr.NzInt("TippedPackrunId")).Distinct.ToList
        If newTippedPackIds.Contains(-1) Then
            newTippedPackIds.Remove(-1)
        End If
        ' Excluding packruns already visited keeps a cycle of tipping from recursing forever.
        newTippedPackIds = newTippedPackIds.Except(allPackrunIds).ToList
        allPackrunIds.AddRange(newTippedPackIds)

        'Recurse back in
        If newTippedPackIds.Count > 0 Then
            Me.RecursiveTippedDataFetch(allPackrunIds, newTippedPackIds, allDespatchData)
        End If
    End Sub

    ''' <summary>
    ''' Queries pallet lines whose pack job belongs to the given packruns, up to 2000 ids per query,
    ''' and merges the despatch id and tipped packrun id of each pallet into a single table.
    ''' </summary>
    Public Function FetchDespatchDataFromTipped(ByVal tippedOnPackrunIds As List(Of Int32)) As DataTable
        Dim returnData As New DataTable
        For Each nextBatch As IEnumerable(Of Int32) In tippedOnPackrunIds.InBatches(2000)
            Dim filterArguments As New PackJob.FilterArguments()

            ' Skips a batch that holds only the -1 placeholder.
            If nextBatch.Count <> 1 OrElse nextBatch(0) <> -1 Then
                filterArguments.PackrunIds("=") = nextBatch.ToList
                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArguments)
                Dim sqlCommandText As String = "
                SELECT	 DISTINCT ISNULL(DespatchPallet.DespatchId, -1) AS DespatchId
                                  , ISNULL(Pallet.TippedPackrunId, -1) AS TippedPackrunId       
                FROM	PalletLine INNER JOIN
                        PackJob ON PalletLine.PackJobId = PackJob.PackJobID INNER JOIN
                        Pallet ON PalletLine.PalletId = Pallet.PalletId LEFT OUTER JOIN
                        DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId LEFT OUTER JOIN
		                Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID LEFT OUTER JOIN
		                [Order] ON Despatch.OrderID = [Order].OrderID AND [Order].OrderTypeID = 1
            "

                Using sqlCommand As DbCommand = Data.CreateCommand(Me._sysArgs.Db, Nothing, sqlCommandText)
                    Try
                        Using command As DbCommand = Data.CreateCommand(Me._sysArgs, Nothing, filterArguments, sqlCommandText, strWhere, "", "")
                            returnData.Merge(Data.ExecuteDataTable(Me._sysArgs, Nothing, command))
                        End Using
                    Catch ex As Exception
                        ' Rethrows with only the original message, so the original exception type
                        ' and stack trace are lost.
                        Throw New Exception(String.Format("Error fetching dispatch data: {0}", ex.Message))
                    End Try
                End Using
            End If
        Next
        Return returnData
    End Function

    ''' <summary>
    ''' Removes the despatches' pallet lines from the queue inside the caller's transaction, so the
    ''' removal commits or rolls back with that batch's summaries.
    ''' </summary>
    Public Function RemovePalletLinesFromProcessQueue(ByVal dbTrans As DbTransaction, ByVal despatchIds As List(Of Int32)) As IMethodResult
        Return New BusinessObjects.BusinessObjectHelpers.StoredCostsProcessQueue(Me._sysArgs, dbTrans).RemovePalletLinesFromQueueByDespatchIds(despatchIds)
    End Function

End Class
