' Holds the database reads and deletes behind the in-store summary calculation, all run with the
' ISystemArguments and the optional transaction given at construction. Each read builds SQL text
' with a filter object, turns the filter into a WHERE clause and returns the raw DataTable.
' Methods that take long ID lists split them into batches and merge each batch's rows into one
' table. Deletes remove packed summaries before the inward summaries they reference.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Namespace InstoreProductSummaryCalculator
  Public Class CalculatorRepository
    Private Property _sysArgs As ISystemArguments
    ''' <summary>
    ''' May be Nothing, as when CalculatorFactory only needs receipt IDs; every query passes it
    ''' along unchanged.
    ''' </summary>
    Private Property _dbTrans As Common.DbTransaction

    Public Sub New(sysArgs As ISystemArguments, dbTrans As Common.DbTransaction)
      _sysArgs = sysArgs
      _dbTrans = dbTrans
    End Sub

    Protected Friend Function FetchRequiredInwardsReceiptIds(receiptedDateRange As Tuple(Of Date, Date)) As List(Of Integer)
      Dim filters As New InwardsReceipt.FilterArguments

      ' The date range is applied only if at least one end differs from EmptyDateValue, so passing
      ' two empty dates selects receipts of every date.
      If {receiptedDateRange.Item1, receiptedDateRange.Item2}.Any(Function(d) d <> Torvovia.Interfaces.Constants.EmptyDateValue) Then
        filters.ReceiptedDateRangeSet(receiptedDateRange.Item1, receiptedDateRange.Item2)
      End If

      ' Fetch all the seasonal/commission receipts for the specified time period
      filters.InwardsReceiptTypeId("=") = 2

      Dim receiptData = New InwardsReceipt(_sysArgs, _dbTrans).FetchListWithProperties(filters, New String() {}).AsEnumerable

      ' Distinct guards against a receipt appearing on more than one returned row, so each ID is
      ' calculated once.
      Return receiptData _
        .Select(Function(dr) dr.NzInt("InwardsReceiptId")) _
        .Distinct _
        .ToList

    End Function

    ''' <summary>
    ''' Returns one row per receipt, product, batch, harvest date and pick type. Quantity counts
    ''' distinct packs, so a pack is never counted twice within a group. Weight sums the pack
    ''' weights.
    ''' </summary>
    Protected Friend Function FetchReceiptSummaries(inwardsReceiptIds As List(Of Integer)) As DataTable
      Dim selectSql = "
                SELECT
                    InwardsReceiptPack.InwardsReceiptId,
                    Pack.ProductId,
                    Pack.BatchId,
                    COUNT(DISTINCT Pack.PackId) AS Quantity,
                    SUM(Pack.Weight) AS Weight,
                    Pack.HarvestDate,
                    Pallet.PickTypeId
                FROM
                    InwardsReceiptPack
                    INNER JOIN Pack ON InwardsReceiptPack.PackId = Pack.PackId
                    INNER JOIN Pallet ON Pack.PalletId = Pallet.PalletId
            "

      Dim groupBy = "
                GROUP BY
                    InwardsReceiptPack.InwardsReceiptId,
                    Pack.ProductId,
                    Pack.BatchId,
                    Pack.HarvestDate,
                    Pallet.PickTypeId
            "

      Dim filters As New InwardsReceiptPack.FilterArguments
      ' All the given IDs go into a single filter with no batching, unlike the packrun methods
      ' below.
      filters.InwardsReceiptIds("=") = inwardsReceiptIds

      ' Execute the command to fetch the results
      Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, CreateWhereFromArrayList(filters), String.Empty, groupBy)
        Return ExecuteDataTable(_sysArgs, _dbTrans, cmd)
      End Using
    End Function

    ''' <summary>
    ''' Sums pallet-line weight and quantity for the receipt's pallets, one row per pallet line and
    ''' pallet status. Only pallets whose status is in the listed set are included.
    ''' </summary>
    Protected Friend Function FetchInstoreReceiptPalletLines(receiptId As Integer) As DataTable
      Dim selectSql = "
                SELECT
                    PalletLine.PalletLineId,
                    Pallet.PalletStatusId,
                    SUM(PalletLine.Weight) AS InstoreWeight,
                    SUM(PalletLine.Quantity) AS InstoreQuantity
                FROM
                    Pallet
                    INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId
                    INNER JOIN InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId
            "

      Dim groupBy = "
                GROUP BY
                    PalletLine.PalletLineId,
                    Pallet.PalletStatusId
            "

      Dim inPalletStatus = {1, 8, 10, 7}
      Dim instorePalletLineData = New DataTable

      ' Fetch the inwards receipt pallets IDs that relate to the inwards receipt
      Dim filters As New InwardsReceiptPallet.FilterArguments
      filters.InwardsReceiptId("=") = receiptId

      Dim palletFilters As New Pallet.FilterArguments
      palletFilters.PalletStatusIds("=") = inPalletStatus.ToList
      ' The pallet and pallet-line conditions are merged into the receipt-pallet filter, so one
      ' WHERE clause covers all three tables.
      filters.MergeFilterParameters(palletFilters.FilterParameters)

      Dim palletLineFilters As New PalletLine.FilterArguments
      ' PackJobId <= 0 keeps only the lines that no pack job produced.
      palletLineFilters.PackJobId("<=") = 0
      filters.MergeFilterParameters(palletLineFilters.FilterParameters)

      Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, CreateWhereFromArrayList(filters), String.Empty, groupBy)
        Return ExecuteDataTable(_sysArgs, _dbTrans, cmd)
      End Using

    End Function

    ''' <summary>
    ''' Sums packed quantity and weight per pallet line, packrun and pallet status for lines made by
    ''' the given packruns' pack jobs. Only pallets in the same status set as
    ''' FetchInstoreReceiptPalletLines are counted.
    ''' </summary>
    Protected Friend Function FetchInstorePackedPalletLines(packrunIds As List(Of Integer)) As DataTable
      Dim selectSql = "
                SELECT
                    PalletLine.PalletLineId,
                    Packrun.PackrunId,
                    Pallet.PalletStatusId,
                    SUM(PalletLine.Quantity) AS PackedQuantity,
                    SUM(PalletLine.Weight) AS PackedWeight
                FROM
                    Packrun
                    INNER JOIN PackJob ON Packrun.PackrunId = PackJob.PackrunID
                    INNER JOIN PalletLine ON PackJob.PackJobID = PalletLine.PackJobId
                    INNER JOIN Pallet ON Pallet.PalletId = PalletLine.PalletId
            "

      Dim groupBy = "
                GROUP BY
                    PalletLine.PalletLineId,
                    Packrun.PackrunId,
                    Pallet.PalletStatusId
            "

      Dim instorePackedPalletLineData = New DataTable

      ' Go through the packrun Ids in batches
      For Each batch In packrunIds.InBatches(1500)

        Dim filters As New Packrun.FilterArguments
        filters.Ids("=") = batch.ToList

        ' Fetch the pallet line IDs for the packrun
        Dim inPalletStatus = {1, 8, 10, 7}

        Dim palletFilters As New Pallet.FilterArguments
        palletFilters.PalletStatusIds("=") = inPalletStatus.ToList
        filters.MergeFilterParameters(palletFilters.FilterParameters)

        Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, CreateWhereFromArrayList(filters), String.Empty, groupBy)
          ' The first Merge into the empty table also adds the columns. An empty ID list therefore
          ' returns a table with no columns and no rows.
          instorePackedPalletLineData.Merge(ExecuteDataTable(_sysArgs, _dbTrans, cmd))
        End Using

      Next

      Return instorePackedPalletLineData
    End Function

    ''' <summary>
    ''' Totals pallet-line weight per packrun that pallets were tipped into, joined through
    ''' TippedPackrunId. The filter has no values set, so no packrun restriction is added.
    ''' </summary>
    Protected Friend Function FetchPackrunTippedWeights() As DataTable
      Dim selectSql = "
                SELECT
                    Packrun.PackrunId,
                    SUM(PalletLine.Weight) AS TippedWeight
                FROM
                    Pallet
                    INNER JOIN Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId
                    INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId
            "

      Dim groupBy = "
               GROUP BY
                    Packrun.PackrunId"

      Dim results = New DataTable

      Dim filters As New Packrun.FilterArguments
      Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, CreateWhereFromArrayList(filters), String.Empty, groupBy)
        Return ExecuteDataTable(_sysArgs, _dbTrans, cmd)
      End Using
    End Function

    ''' <summary>
    ''' Sums the weight of the packs on pallets tipped into each packrun, split by receipt and by
    ''' the packrun the pack was packed in. ISNULL turns an unmatched left join into -1, so packs
    ''' with no receipt or no pack job fall into a group of their own.
    ''' </summary>
    Protected Friend Function FetchReceiptTippedSummaries(receiptId As Integer) As DataTable
      Dim filters As New InwardsReceiptPack.FilterArguments
      filters.InwardsReceiptId("=") = receiptId

      Dim selectSql = "
                SELECT
                    Pallet.TippedPackrunId,
                    ISNULL(InwardsReceiptPack.InwardsReceiptId, - 1) AS InwardsReceiptId,
                    ISNULL(Packrun.PackrunId, - 1) AS PackedPackrunId,
                    SUM(Pack.Weight) AS TippedWeight
                FROM
                    Pallet
                    INNER JOIN Pack ON Pallet.PalletId = Pack.PalletId
                    LEFT OUTER JOIN InwardsReceiptPack ON InwardsReceiptPack.PackId = Pack.PackId
                    LEFT OUTER JOIN PackJob ON Pack.PackJobId = PackJob.PackJobId
                    LEFT OUTER JOIN Packrun ON Packrun.PackrunId = PackJob.PackrunId
                "

      Dim groupBy = "
                GROUP BY 
                    Pallet.TippedPackrunId, 
                    ISNULL(InwardsReceiptPack.InwardsReceiptId, - 1), 
                    ISNULL(Packrun.PackrunId, - 1)
                "

      ' The extra condition is appended to the generated clause, so rows with a PalletId of 0 or
      ' less are left out.
      Dim where = CreateWhereFromArrayList(filters) & " AND Pallet.PalletId > 0"

      ' Execute the command to fetch the results
      Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, where, String.Empty, groupBy)
        Return ExecuteDataTable(_sysArgs, _dbTrans, cmd)
      End Using
    End Function

    ''' <summary>
    ''' Sums the pallet-line weight tipped into each packrun, split by the packrun that packed the
    ''' line. Packed packrun -1 groups the lines that have no pack job. Pallets linked to an inwards
    ''' receipt are excluded.
    ''' </summary>
    Protected Friend Function FetchPackrunTippedSummaries(packedPackrunIds As List(Of Integer)) As DataTable
      Dim tippedSummariesData = New DataTable

      For Each batch In packedPackrunIds.InBatches(1500)

        Dim filters As New Packrun.FilterArguments
        filters.Ids("=") = batch.ToList

        Dim selectSql = "
                SELECT
                    Pallet.TippedPackrunId,
                    ISNULL(Packrun.PackrunId, - 1) AS PackedPackrunId,
                    SUM(PalletLine.Weight) AS TippedWeight
                FROM
                    Pallet
                    INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId
                    LEFT OUTER JOIN PackJob ON PalletLine.PackJobId = PackJob.PackJobId
                    LEFT OUTER JOIN Packrun ON Packrun.PackrunId = PackJob.PackrunId
                "

        Dim groupBy = "
                GROUP BY 
                    Pallet.TippedPackrunId, 
                    ISNULL(Packrun.PackrunId, - 1)
                "

        Dim where = CreateWhereFromArrayList(filters) & " AND Pallet.PalletId > 0 AND Pallet.InwardsReceiptId <= 0"

        ' Execute the command to fetch the results
        Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, where, String.Empty, groupBy)
          ' The results of each batch of up to 1500 IDs are merged, so the returned table holds
          ' the rows from every batch.
          tippedSummariesData.Merge(ExecuteDataTable(_sysArgs, _dbTrans, cmd))
        End Using
      Next

      Return tippedSummariesData
    End Function

    ''' <summary>
    ''' Runs the same query as the list overload, but with no packrun filter values, so every
    ''' qualifying pallet is summarised in one query.
    ''' </summary>
    Protected Friend Function FetchPackrunTippedSummaries() As DataTable
      Dim tippedSummariesData = New DataTable

      Dim filters As New Packrun.FilterArguments
      Dim selectSql = "
                SELECT
                    Pallet.TippedPackrunId,
                    ISNULL(Packrun.PackrunId, - 1) AS PackedPackrunId,
                    SUM(PalletLine.Weight) AS TippedWeight
                FROM
                    Pallet
                    INNER JOIN PalletLine ON Pallet.PalletId = PalletLine.PalletId
                    LEFT OUTER JOIN PackJob ON PalletLine.PackJobId = PackJob.PackJobId
                    LEFT OUTER JOIN Packrun ON Packrun.PackrunId = PackJob.PackrunId
                "

      Dim groupBy = "
                GROUP BY 
                    Pallet.TippedPackrunId, 
                    ISNULL(Packrun.PackrunId, - 1)
                "

      Dim where = CreateWhereFromArrayList(filters) & " AND Pallet.PalletId > 0 AND Pallet.InwardsReceiptId <= 0"

      ' Execute the command to fetch the results
      Using cmd = CreateCommand(_sysArgs, _dbTrans, filters, selectSql, where, String.Empty, groupBy)
        tippedSummariesData.Merge(ExecuteDataTable(_sysArgs, _dbTrans, cmd))
      End Using

      Return tippedSummariesData
    End Function

    ''' <summary>
    ''' Clears the summaries for the given receipts so they can be recalculated. Works through the
    ''' receipts in batches of 1000, first the packed summaries and then the inward summaries of
    ''' that batch.
    ''' </summary>
    Public Function DeleteExistingRecords(inwardsReceiptIds As List(Of Integer)) As IMethodResult
      Try
        ' The packed summaries are all linked via an inwardsReceiptId to the InstoreProductInwardSummary.
        ' These will be deleted first, but because of how CASCADE deletions works we need to delete them in batches
        Dim instoreProductInwardSummaryBO As New InstoreProductInwardSummary(_sysArgs, _dbTrans)
        Dim instoreProductPackedSummaryBO As New InstoreProductPackedSummary(_sysArgs, _dbTrans)

        ' Delete the records relating to the file in batches
        For Each batch In inwardsReceiptIds.InBatches(1000)
          ' Delete packed summaries
          DeletePackedSummaryRecords(batch.ToList).ThrowIfError

          ' Delete the inward summaries
          Dim filters As New InstoreProductInwardSummary.FilterArguments
          filters.InwardsReceiptIds("=") = batch.ToList

          ' ThrowIfError turns a failed delete into a MethodResultException. The catch below
          ' returns that exception's result, which stops the remaining batches.
          instoreProductInwardSummaryBO.BulkDeleteRecordsByFilterArguments(filters, True).ThrowIfError
        Next

      Catch ex As MethodResultException
        ' Batches deleted before the failure are not restored here. Whether they persist depends
        ' on the caller's transaction.
        Return ex.MethodResult

      Catch ex As Exception
        Return New MethodResult(ex)

      End Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Deletes the packed summaries whose inward summary belongs to one of the given receipts. A
    ''' subquery picks out those inward summary IDs, so the rows are matched by receipt without
    ''' loading them.
    ''' </summary>
    Protected Friend Function DeletePackedSummaryRecords(receiptIds As List(Of Integer)) As IMethodResult
      Try
        ' When this is called from DeleteExistingRecords, the list already holds at most 1000 IDs,
        ' so this loop runs once.
        For Each batch In receiptIds.InBatches(1000)
          Dim filters As New InstoreProductInwardSummary.FilterArguments
          filters.InwardsReceiptIds("=") = batch.ToList

          ' N.B. Entity Framework doesn't support triggers in the database, but the summaries can have cyclic CASCADING delete situations
          ' so linq-to-Entities can't be used
          Dim sql = $"
                    DELETE FROM
                        InstoreProductPackedSummary
                    WHERE
                        InstoreProductPackedSummary.InstoreProductInwardSummaryId IN (
                            SELECT
                                InstoreProductInwardSummaryId
                            FROM
                                InstoreProductInwardSummary
                            {CreateWhereFromArrayList(filters)}
                        )
                "

          ' The WHERE clause is already built into the SQL text. The filters are still passed
          ' along with the command.
          Using cmd = CreateCommandIgnoreCreatingWhere(_sysArgs.Db, _dbTrans, filters, sql)
            ExecuteNonQuery(_sysArgs, _dbTrans, cmd)
          End Using
        Next

      Catch ex As Exception
        ' Any exception, including one from an earlier batch, becomes a failed result. Batches
        ' already deleted stay deleted unless the transaction is rolled back.
        Return New MethodResult(ex)

      End Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


  End Class

End Namespace
