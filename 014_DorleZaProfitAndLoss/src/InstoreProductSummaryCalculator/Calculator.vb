Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces

Namespace InstoreProductSummaryCalculator
''' <summary>
''' Builds one inward summary per receipt, with packed child rows per pallet line. Each child row is
''' scaled by the receipt's share of its packrun, and that share is followed through each repack,
''' one layer of packruns at a time.
''' </summary>
Public Class Calculator

#Region "Private properties"

    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction
    Private Property _bulkHelper As ZBulkInsertHelper
    Private Property _repository As CalculatorRepository
    Private Property _cache As CalculatorCache

    ''' <summary>
    ''' Pairs of (tipped, packed) run ids already met during the current walk (one tipped run of
    ''' one receipt), used to detect runs that tip into each other.
    ''' </summary>
    Private Property _previousPackrunPairs As List(Of Tuple(Of Integer, Integer))

#End Region

#Region "Public Properties"

    Public Property ProgressUpdate As Action(Of Integer, String)

#End Region

#Region "Constructor"

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)

        _sysArgs = sysArgs
        _dbTrans = dbTrans

        Init()

    End Sub

    ''' <summary>
    ''' Calling this again replaces the repository, cache and bulk helper, so rows staged in the old
    ''' helper are no longer inserted.
    ''' </summary>
    Public Sub Init()

        _repository = New CalculatorRepository(_sysArgs, _dbTrans)
        _cache = New CalculatorCache(_sysArgs, _dbTrans, _repository)

        Dim options As New ZBulkInsertHelper.Options With {.EnableObjectEvents = False}

        _bulkHelper = New ZBulkInsertHelper(_sysArgs, _dbTrans, options)

        'This is the parent table. This is what holds the calculated figures.
        _bulkHelper.Init(New InstoreProductInwardSummary(_sysArgs, _dbTrans))

        'This is the child table. The figures in this table record the breakdown by
        'tipped pallet numbers.
        _bulkHelper.AddChildTable(New InstoreProductPackedSummary(_sysArgs, _dbTrans),
                                  "InstoreProductInwardSummaryId",
                                  "InstoreProductInwardSummaryId")


    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Process all records from the pack lines that qualify to be processed.
    ''' </summary>
    ''' <returns></returns>
    Public Function Calculate(receiptIds As List(Of Integer)) As IMethodResult

        _cache.Init()

        ' Summaries are only staged here. ThrowIfError stops the run before the delete, so a
        ' failure leaves the stored summaries in place.
        ProcessReceiptSummaries(receiptIds.ToList).ThrowIfError()

        ' A percent of -1 carries a message with no percentage.
        ReportProgress(-1, "Deleting existing summaries.")
        ' The delete and the insert both use the transaction given to the constructor, so
        ' committing or rolling back is left to whoever owns it.
        _repository.DeleteExistingRecords(receiptIds) _
                   .ThrowIfError()

        ReportProgress(-1, "Committing calculated summaries.")
        _bulkHelper.PerformBulkInsert() _
                   .ThrowIfError()

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

#End Region

#Region "Private Methods"

    Private Function ProcessReceiptSummaries(receiptIds As List(Of Integer)) As IMethodResult

        Try


            'Fetch all receipts that contain the product FreshPack processes products for.
            Dim receiptSummaryTable = _repository.FetchReceiptSummaries(receiptIds)

            Dim receiptPackSummaryTable As New DataTable

            Dim receiptNumber = 0

            Dim receiptStockGroups = receiptSummaryTable.AsEnumerable _
                                     .GroupBy(Function(dr) dr.NzInt("InwardsReceiptId"))

            'Loop through each receipt line for the product, to pick up the summary figures.
            For Each receiptStockGroup In receiptStockGroups

                receiptNumber += 1

                ' The division is floating point, so receipt 1 of 3 gives 33.33 and CInt makes it
                ' 33. Count re-enumerates the grouping on each pass; it cannot be zero inside the
                ' loop.
                ReportProgress(CInt(receiptNumber / receiptStockGroups.Count * 100), String.Empty)

                Dim receiptQuantity = receiptStockGroup.Sum(Function(dr) dr.NzDec("Quantity"))
                Dim receiptWeight = receiptStockGroup.Sum(Function(dr) dr.NzDec("Weight"))
                ' Product, batch, harvest date and pick type come from the first row only, while
                ' quantity and weight are summed over every row of the receipt.
                Dim firstOrDefault = receiptStockGroup.First

                'Create the inwards, defaulting the harvest date.
                Dim parentRowId = CreateInwardsRecord(firstOrDefault, receiptQuantity, receiptWeight)

                '(Ratios on a receipt are held on the tipped pallets.)
                'From this receipt, pick up all the tipped pallets that have gone to different packruns,
                'not just the ones that have gone to this product.

                ProcessPackedSummariesForReceipt(parentRowId, receiptStockGroup.Key) _
                    .ThrowIfError()

            Next

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)

        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Private Function CreateInwardsRecord(row As DataRow,
                                         receiptQuantity As Decimal,
                                         receiptWeight As Decimal) As Integer

        Dim inwardSummary As New InstoreProductInwardSummary(_sysArgs, _dbTrans)

        With inwardSummary

            .AddNew()
            .InwardsReceiptId = row.NzInt("InwardsReceiptId")
            .ProductId = row.NzInt("ProductId")
            .BatchId = row.NzInt("BatchId")
            .HarvestDate = row.NzDate("HarvestDate").Value
            .PickTypeId = row.NzInt("PickTypeId")

            .InwardsQuantity = receiptQuantity
            .InwardsWeight = receiptWeight

        End With

        ' The returned id is the parent key that AddChildRow links the packed rows to.
        Return _bulkHelper.AddRow(inwardSummary)

    End Function

    ''' <summary>
    ''' Creates an inwards and the related issue to account for the tipping of a
    ''' pallet. Or, for an untipped pallet, it simply puts the weigh of each pallet
    ''' into the default tipped packrun of zero.
    ''' </summary>
    ''' <returns></returns>
    Private Function ProcessPackedSummariesForReceipt(receiptRowId As Integer,
                                                      receiptId As Integer) As IMethodResult

        Try

            ' Rows with TippedPackrunId of zero or less are untipped pallets. They take the
            ' receipt's pallet lines at full instore figures instead of a ratio.
            Dim receiptTippedSummaryTable = _repository.FetchReceiptTippedSummaries(receiptId)

            'Group the rows by the tipped runs that these pallets have gone to.

            For Each tippedGroup In receiptTippedSummaryTable.AsEnumerable _
                                    .GroupBy(Function(dr) dr.NzInt("TippedPackrunId"))

                'Create the tipped records that are not ratios, that is where a pallet
                'was not tipped or went entirely into one packrun.
                If tippedGroup.Key <= 0 Then

                    'Create an issue for every pallet line for both the tipped run (packrun = 0) and 
                    'for the run the pallet was tipped for.
                    CreatePackedRecords(receiptRowId, receiptId) _
                        .ThrowIfError()

                Else

                    'For a prepack, a pallet can be broken down and moved over the
                    'lines, so the same packed pallet can be checked several times. Therefore,
                    'the checking had to be done at a lower level.

                    'We create the tipped packrun ratio table here.
                    Dim tippedRatioSummary As New Dictionary(Of Integer, Decimal)

                    'Get the pallets for the tipped packrun and accumulate the weight.

                    If Not tippedRatioSummary.ContainsKey(tippedGroup.Key) Then

                        Dim packrunTippedWeight = _cache.GetPackrunTippedWeight(tippedGroup.Key)
                        Dim tippedSummaryWeight = tippedGroup.Sum(Function(dr) dr.NzDec("TippedWeight"))

                        'Now divide the tipped summary weight against the total tipped weight
                        '(of tippings) to get the ratio to apply to the packed pallets from.

                        If packrunTippedWeight = 0 Then
                            ' No packed records are written for a run with zero total tipped
                            ' weight; this also avoids dividing by zero.
                            Continue For
                        End If

                        ' This is the share of the run that belongs to this receipt. For example,
                        ' 400 kg tipped from this receipt into a run with 1000 kg tipped in total
                        ' gives 0.4.
                        Dim ratio = tippedSummaryWeight / packrunTippedWeight

                        tippedRatioSummary.Add(tippedGroup.Key,
                                               ratio)

                        ' Each tipped run is walked on its own, starting from a ratio table with
                        ' just that run.
                        ProcessRetippedPackedSummaryRecords(receiptRowId,
                                                        tippedRatioSummary) _
                            .ThrowIfError()

                    End If

                End If

            Next

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)

        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


    End Function

    Private Function ProcessRetippedPackedSummaryRecords(receiptRowId As Integer,
                                                  packrunRatios As Dictionary(Of Integer, Decimal)) As IMethodResult

        Try

            ' Runs met so far in this walk; more layers than runs means a run fed back into itself.
            Dim walkedPackrunIds As New HashSet(Of Integer)(packrunRatios.Keys)
            Dim layerCount = 0
            ' Each walk starts with no pairs: a pair met while walking another receipt or tipped
            ' run says nothing about this walk's shares, and would cut this walk short.
            _previousPackrunPairs = New List(Of Tuple(Of Integer, Integer))

            Do

                'Every iteration of this Do loop represents the processing of a layer of packruns.
                'The first layer is simply the tipped packrun that the pallet was tipped to.
                'After this layer is processed, we get the packruns those packed pallets have been
                'tipped into.
                'So, for example, we tip a pallet to run 100 and 101 with ratio weights of 0.7 and
                '0.3. Run 100 is repacked and tips to runs 200 and 201 with equal weights. Run 101
                'is repacked and tips 90% to run 200.
                'Layer 1, then uses these initial ratios 100, 70%; 101, 30%.
                'The packed figures for runs 100 and 101 are created.
                'Layer two, is created with the following ratios: 200, (Whatever pallet weights
                'went to run 200 from run 100) + (Whatever weight went to run 200 from run 101).

                'At the end of every iteration (every layer), we set the packrunRatios back to the 
                'new ratios to be applied to the next layer.

                'New ratios for the next layer.
                Dim nextPackrunRatios As New Dictionary(Of Integer, Decimal)

                ' Rows come back with PackedPackrunId as a run in the current layer and
                ' TippedPackrunId as the run its packed pallets were tipped into. The next layer
                ' is keyed by the latter.
                Dim tippedPackrunSummaries = _cache.GetTippedSummaries(packrunRatios.Keys.ToList)

                'Here, for the iteration, the tipped packrun groups
                'are the packrun that were tipped TO that were retipped;
                'the packed run groups are the packruns they were tipped to.
                'But for this packed run, it becomes the tipped run in the NEXT iteration, hence
                'when we fetch the packed pallets for the next layer, we fetch pallets where
                'PackedRunId = HERE PackedRunId.

                For Each tippedPackrunGroup In tippedPackrunSummaries.AsEnumerable _
                                               .GroupBy(Function(dr) dr.NzInt("TippedPackrunId"))

                    If tippedPackrunGroup.Key <= 0 Then
                        Continue For
                    End If

                    ' Accumulates, over every current-layer run feeding this tipped run, the
                    ' weight attributable to this receipt.
                    Dim packedRatio As Decimal = 0
                    Dim skipTippedRun = False

                    For Each packedPackrunGroup In tippedPackrunGroup _
                                                   .GroupBy(Function(dr) dr.NzInt("PackedPackrunId"))

                        If packedPackrunGroup.Key <= 0 Then

                            Continue For

                        Else

                            If TestForImpossibleScenario(tippedPackrunGroup.Key,
                                                         packedPackrunGroup.Key) Then
                                ' The pair has been met before, so this tipped run is left out of
                                ' the next layer. This layer's packed records are still written.
                                skipTippedRun = True
                                Exit For
                            End If

                            'So now we have, for this tipped packrun, all the packruns they were tipped into.
                            'For each tipped packrun group, we sum the weights of the pallets.
                            'We will need this so we can work out the total pack figures for packruns
                            'down the line.

                            'We need to get the pack ratio from the previous run. This pack ratio will have come either
                            'from the initial tipping or from the  last time this process was run.

                            If Not packrunRatios.ContainsKey(packedPackrunGroup.Key) Then
                                ' The generic handler below turns this into a failed result, which
                                ' stops Calculate before anything is deleted.
                                Throw New KeyNotFoundException(String.Format("No ratio found for run {0}.",
                                                                             packedPackrunGroup.Key))
                            End If

                            Dim packedRunRatio = packrunRatios(packedPackrunGroup.Key)

                            'Now we process the packed run weight. We get the total weight of every pallet that went 
                            'into the ***tipped*** packrun group.

                            Dim totalTippedWeight = packedPackrunGroup.Sum(Function(dr) dr.NzDec("TippedWeight"))

                            'We use this, multiplied by the packed packrun ratio to get the weight that went into THIS
                            'packed packrun.
                            Dim processedTippedWeight = packedRunRatio * totalTippedWeight

                            'Now we need to get the ratios for the packruns this packrun has been tipped to to use as the
                            'preliminary ratios for the next iteration. 

                            packedRatio += processedTippedWeight

                        End If

                    Next

                    If skipTippedRun Then
                        Continue For
                    End If

                    'Now we get the result.

                    'Get the tipped weight for this packrun
                    Dim tippedWeight = _cache.GetPackrunTippedWeight(tippedPackrunGroup.Key)

                    'Now divide the tipped summary weight against the total tipped weight
                    '(of tippings) to get the ratio to apply to this packed pallets from.

                    If tippedWeight = 0 Then
                        ' A run with no recorded tipped weight gets no next ratio, so the walk
                        ' stops along that branch and no division by zero occurs.
                        Continue For
                    End If

                    ' For example, run 100 at 0.4 sent 250 kg into run 200 and run 101 at 0.3 sent
                    ' 100 kg, so packedRatio = 0.4 * 250 + 0.3 * 100 = 130. If run 200 has 1000 kg
                    ' tipped in total, its next ratio is 0.13.
                    Dim ratio = packedRatio / tippedWeight
                    nextPackrunRatios.Add(tippedPackrunGroup.Key,
                                          ratio)

                Next

                'This is where we create the said packed records. We use the packruns and ratios
                'to work out the new packed weights for every pallet line that contributed to the
                'tipped run packed run.

                CreatePackedRecords(receiptRowId,
                                    packrunRatios) _
                    .ThrowIfError

                'Ratio should now be 0 for the run where the packruns packed 0% back into themselves.
                packrunRatios = nextPackrunRatios
                layerCount += 1
                walkedPackrunIds.UnionWith(packrunRatios.Keys)

                ' Stops when no run in this layer had onward tipping with a nonzero total, or when
                ' the next layer could only be reached by runs tipping back into each other.
                If packrunRatios.Keys.Count = 0 OrElse walkedPackrunIds.Count <= layerCount Then
                    Exit Do
                End If

            Loop

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)

        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Private Function TestForImpossibleScenario(tippedPackrunId As Integer,
                                               packedPackrunId As Integer) As Boolean

        'If we have previously handled THESE packrun together, then return true.
        'Otherwise, return false.

        'We use a tuple for the pair of packruns.
        'This is because it can be impossible for two packruns to contain pallets that
        'were tipped into and away from each other.

        'So let tuple 1 be (tipped, packed) and tuple 2 be (packed, tipped).
        'If we have previously processed packruns that reflect these tuples, then
        'we know we have done this calculation and don't need to do it again.

        Dim tuples = {New Tuple(Of Integer, Integer)(tippedPackrunId, packedPackrunId),
                      New Tuple(Of Integer, Integer)(packedPackrunId, tippedPackrunId)}

        ' A pair is skipped only once both directions have been recorded; the first sighting
        ' records just (tipped, packed). The list is cleared at the start of each walk, so pairs
        ' seen for another receipt or tipped run do not count.
        If tuples.All(Function(t) _previousPackrunPairs.Contains(t)) Then

            'If all the tuples are contained by the previous pack run list, return true.
            ReportProgress(-1, String.Format("Skipped packruns {0} and {1}: impossible scenario detected.",
                                             tippedPackrunId,
                                             packedPackrunId))
            Return True

        Else

            'Otherwise, record the first tuple
            _previousPackrunPairs.Add(tuples(0))
            Return False

        End If

    End Function

    ''' <summary>
    ''' For the first time through, we apply all the pallets tipped in this run to every packrun that that tipped run was tipped into.
    ''' This is achieved by going through the pallet tipped summaries for the current tipped packrun and then reworking the table
    ''' replacing the row and ratio with the original ratio.
    ''' So ratios core of 40% to Run 100 and 60% to run 110 which is tipped 75% back into Run100 and 25% into Run 110.
    ''' The ratios dictionary represents the original ratios supplied (in this case, 100, 0.4 and 110, 0.6).
    ''' The table represents the pallets detail that gets applied to run 100.
    ''' So, we group by pallets that were tipped into and go '100 = 0.75 * 0.4 --> 0.3 and 110 = 0.25 * 0.4 --> 0.1.
    ''' This gets us the final result of those two ratios after the tipping has been applied.
    ''' </summary>
    ''' <param name="parentRowId">The parent row creating the packed run records.</param>
    ''' <param name="packrunRatios">The ratios against which the two tables are compared. In the first pass, this is just done with the original packrun set.</param>
    ''' <returns></returns>
    Private Function CreatePackedRecords(parentRowId As Integer,
                                         packrunRatios As Dictionary(Of Integer, Decimal)) As IMethodResult

        Dim packedSummary As New InstoreProductPackedSummary(_sysArgs, _dbTrans)

        Dim runIds = packrunRatios.Keys

        Dim packedPalletLines = _cache.GetPackedPalletLines(runIds.ToList)

        For Each returnPackedGroup In packedPalletLines.AsEnumerable _
                                      .GroupBy(Function(dr) dr.NzInt("PackrunId"))


            If Not packrunRatios.ContainsKey(returnPackedGroup.Key) Then
                'The raw data will contain packruns whose weights will be zero or negative
                'If they are not in the original packrun run list, they must be discarded.
                Continue For
            End If

            Dim productDrivenPackedRunRatio = packrunRatios(returnPackedGroup.Key)

            For Each palletLine In returnPackedGroup

                With packedSummary

                    .AddNew()
                    .InstoreProductInwardSummaryId = parentRowId
                    .PalletLineId = palletLine.NzInt("PalletLineId")
                    ' Scales the line by this receipt's share of the run. For example, 500 kg
                    ' packed at ratio 0.13 gives 65 kg.
                    .PackedWeight = palletLine.NzDec("PackedWeight") * productDrivenPackedRunRatio
                    .PackedQuantity = palletLine.NzDec("PackedQuantity") * productDrivenPackedRunRatio

                    Dim result = _bulkHelper.AddChildRow(parentRowId,
                                                         packedSummary)

                    ' Rows added before a failure stay staged in the bulk helper. The caller's
                    ' ThrowIfError then stops the run before the delete.
                    If Not result.IsSuccessful Then
                        Return result
                    End If

                End With

            Next

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Private Function CreatePackedRecords(parentRowId As Integer, receiptId As Integer) As IMethodResult

        'Gets the pallet lines for the receipt for the instore product.
        'Used when a pallet hasn't been tipped.

        Dim packedSummary As New InstoreProductPackedSummary(_sysArgs, _dbTrans)
        Dim packedPalletLines = _repository.FetchInstoreReceiptPalletLines(receiptId)

        For Each palletLine As DataRow In packedPalletLines.Rows

            With packedSummary

                .AddNew()

                .InstoreProductInwardSummaryId = parentRowId
                .PalletLineId = palletLine.NzInt("PalletLineId")
                ' Untipped pallets take the full instore weight and quantity, with no ratio
                ' applied.
                .PackedWeight = palletLine.NzDec("InstoreWeight")
                .PackedQuantity = palletLine.NzDec("InstoreQuantity")

                Dim result = _bulkHelper.AddChildRow(parentRowId,
                                                     packedSummary)

                If Not result.IsSuccessful Then
                    Return result
                End If

            End With

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Does nothing when no ProgressUpdate handler is set.
    ''' </summary>
    Private Sub ReportProgress(percent As Integer, detail As String)
        If ProgressUpdate IsNot Nothing Then
            ProgressUpdate.Invoke(percent, detail)
        End If

    End Sub

#End Region

End Class
End Namespace
