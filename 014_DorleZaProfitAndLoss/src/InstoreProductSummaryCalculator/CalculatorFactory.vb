' Computes in-store product summaries for inwards receipts, either for receipts found by a
' receipted-date range or for a given list of receipt IDs. The date-range overload only looks up
' the IDs through CalculatorRepository, outside any transaction, and passes them to the list
' overload. The list overload runs Calculator over batches of 200 IDs, each batch in its own
' transaction. Both overloads return failures as an IMethodResult instead of throwing.
Imports DorleZa.ProfitAndLoss.InstoreProductSummaryCalculator
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace InstoreProductSummaryCalculator
  Public Class CalculatorFactory
    Public Shared Function Calculate(sysArgs As ISystemArguments, receiptedDateRange As Tuple(Of Date, Date), Optional progressUpdateCallback As Action(Of Integer, String) = Nothing) As IMethodResult
      Try
        ' Fetch all the receipts receipted during the time range
        Dim receiptIds = New CalculatorRepository(sysArgs, Nothing).FetchRequiredInwardsReceiptIds(receiptedDateRange)

        Return Calculate(sysArgs, receiptIds, progressUpdateCallback)

      Catch ex As MethodResultException
        Return ex.MethodResult

      Catch ex As Exception
        Return New MethodResult(ex)

      End Try
    End Function

    Public Shared Function Calculate(sysArgs As ISystemArguments, receiptIds As List(Of Integer), Optional progressUpdateCallback As Action(Of Integer, String) = Nothing) As IMethodResult
      Try
        Dim counter As Integer = 0

        ' Calculate the summaries for the receipts
        For Each receiptBatch In receiptIds.InBatches(200)
          counter += receiptBatch.Count
          ' Progress is the share of IDs covered once this batch is done, so 450 IDs give 44, 89
          ' and 100. An empty list never enters the loop, so Count is never used as a divisor.
          progressUpdateCallback?.Invoke(CInt((counter / receiptIds.Count) * 100), $"Calculating summaries ({counter}/{receiptIds.Count}).")

          Dim mr = Util.WrapActionInTransaction(sysArgs, Function(tx) New Calculator(sysArgs, tx) With {.ProgressUpdate = progressUpdateCallback}.Calculate(receiptBatch.ToList), False)
          ' A failed batch ends the run at once, and the batches after it are not attempted.
          If Not mr.IsSuccessful Then Return mr

        Next

        ' Return success
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

      Catch ex As MethodResultException
        Return ex.MethodResult

      Catch ex As Exception
        Return New MethodResult(ex)

      End Try
    End Function
  End Class

End Namespace
