' Writes quality results into packhouse QC lot records and passes them on to the pallets packed
' under those lots. RecordResult takes a QualitySampleResult, opens the packrun by code and the
' lot whose lot number equals the batch code, stores the phyto sample count, replaces the lot's
' markets with the requirement IDs, then calls RollUpQcLot. ApplyFreshQualityMarketHolds does the
' same from market IDs, using a given lot or opening or creating lot number 1. RollUpQcLot finds
' the affected pallets in the pack summary view, recalculates their markets and lot link in one
' transaction, then recalculates their pallet lines after the commit. Every public method reports
' failure as a FAIL result instead of throwing.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class RecordQualityManagerSample
    ''' <summary>
    ''' These system arguments are passed to every record object and supply the database connection
    ''' used for the roll-up transaction.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Function RecordResult(ByVal sampleResult As QualitySampleResult) As IMethodResult
        ' These guards return FAIL before any record is opened.
        If sampleResult Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, "Sample Result was not supplied.")
        If String.IsNullOrEmpty(sampleResult.QmReference) Then Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, "QM Reference was not supplied.")
        Dim packrun As New Packrun(_sysArgs)
        Dim qcLot As New PackrunQcLot(_sysArgs)
        Dim methodResult As IMethodResult
        Dim filterArgs As New PackrunQcLot.FilterArguments
        Try
            methodResult = (packrun.OpenRecordByPackrunCode(sampleResult.PackrunCode))
            If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(String.Format("Could not open Packrun in packhouse: {0}", methodResult.ErrorMessage))
            filterArgs.PackrunId("=") = packrun.ID
            ' The lot is matched on both packrun ID and lot number, and the lot number is given
            ' the batch code string.
            filterArgs.LotNumber("=") = sampleResult.BatchCode
            methodResult = qcLot.OpenRecordByFilterArguments(filterArgs)
            If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(String.Format("Could not open Packrun QC Lot in packhouse: {0}", methodResult.ErrorMessage))
            ' Only the phyto sample count is stored. The non-phyto count, defects and market list
            ' strings are not written here.
            qcLot.SampleSize = sampleResult.TotalBatchPhytoSampleCount
            ' The lot is saved before its markets are replaced, so the new sample size stays
            ' stored even if UpdateQcLotMarkets throws afterwards.
            methodResult = qcLot.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(String.Format("Could not save Packrun QC Lot in packhouse: {0}", methodResult.ErrorMessage))
            'add markets
            UpdateQcLotMarkets(sampleResult, qcLot)

            ' Passing False limits the roll-up to pallets already linked to this lot.
            methodResult = RollUpQcLot(packrun.ID, qcLot.ID, False)
        Catch ex As Exception
            ' Exceptions thrown by the helpers end up here, so the caller always gets a result
            ' object.
            methodResult = New MethodResult(ex)
        End Try
        Return methodResult
    End Function

    ''' <summary>
    ''' Reports errors by throwing, which RecordResult's Try block relies on.
    ''' </summary>
    Private Sub UpdateQcLotMarkets(ByVal sampleResult As QualitySampleResult, ByVal qcLot As PackrunQcLot)
        Dim qcLotMarket As New PackrunQcLotMarket(_sysArgs)
        Dim market As New Market(_sysArgs)
        Dim markets As New List(Of String)
        ' Major and minor IDs are treated alike as market codes, and Distinct collapses overlaps,
        ' so "EU" in both lists gives one market row.
        If Not sampleResult.MajorRequirementIds Is Nothing Then markets.AddRange(sampleResult.MajorRequirementIds)
        If Not sampleResult.MinorRequirementIds Is Nothing Then markets.AddRange(sampleResult.MinorRequirementIds)

        Dim methodResult As IMethodResult
        ' Every existing market link for the lot is deleted before the new ones are inserted, so
        ' the call replaces the whole set. With both lists empty, the lot ends up with no markets.
        qcLotMarket.EnforceDelete = True
        methodResult = qcLotMarket.DeleteRecordsByPackrunQcLotId(qcLot.ID, False, True)
        If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception("Error deleting existing markets for batch in packhouse:" & methodResult.ErrorMessage)
        For Each marketCode As String In markets.Distinct
            ' Codes are trimmed only for the lookup. An unknown code throws after the delete has
            ' run, and no transaction covers these steps.
            methodResult = (market.OpenRecordByMarketCode(marketCode.Trim))
            If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception("Unable to open market record with code: " & marketCode)
            With qcLotMarket
                ' One record object is reused, and AddNew starts a fresh row for each market.
                .AddNew()
                .PackrunQcLotId = qcLot.ID
                .MarketId = market.ID
                methodResult = .SaveRecord()
                If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(String.Format("Unable to save QC Lot market record for market '{0}': {1}", marketCode, methodResult.ErrorMessage))
            End With
        Next
    End Sub

    ''' <summary>
    ''' When isNewQcLot is True the lot filter is dropped, so every pallet in the packrun is rolled
    ''' up. For example, a lot 1 just created by ApplyFreshQualityMarketHolds picks up all of the
    ''' packrun's pallets.
    ''' </summary>
    Public Function RollUpQcLot(packrunId As Integer, qcLotId As Integer, isNewQcLot As Boolean) As IMethodResult
        Dim dt As New DataTable
        Dim rollUpMethodResult As IMethodResult
        Dim filterArgs As New vw_PackrunQcLotPackSummary.FilterArguments
        filterArgs.PackrunId("=") = packrunId
        If Not isNewQcLot Then filterArgs.PackrunQcLotId("=") = qcLotId
        ' Summary rows with PalletId -1 are excluded, so only rows that have a pallet count.
        filterArgs.PalletId("<>") = -1
        Dim rows = New vw_PackrunQcLotPackSummary(_sysArgs, Nothing).ListAsDataTable(filterArgs).AsEnumerable()
        ' The view can return several rows per pallet, so the IDs are de-duplicated before the
        ' pallets are loaded.
        Dim palletIds As List(Of Integer) = rows.Select(Function(row) row.NzInt("PalletId")).Distinct().ToList
        ' With no pallets there is nothing to recalculate, and SUCCESS is returned without opening
        ' a connection.
        If palletIds.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End If
        Try
            ' We must wrap this loop in a transaction so that if we fail to save some pallets
            ' then we will rollback the market list we added to the qc_lot to avoid 
            ' messy partial updating
            Using conn As Common.DbConnection = _sysArgs.Db.CreateConnection()
                Dim tran As Common.DbTransaction = Nothing
                conn.Open()
                tran = conn.BeginTransaction
                Dim pList = New Pallet(_sysArgs, tran).ListAsPalletsByPalletIDs(palletIds)
                For Each p In pList
                    rollUpMethodResult = p.CalculatePalletMarkets(_sysArgs, tran)
                    ' Throwing here leaves the Using block before Commit, so the transaction is
                    ' never committed when the connection is disposed.
                    If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)

                    rollUpMethodResult = p.UpdatePalletPackQcLot(_sysArgs, qcLotId)
                    If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
                Next
                tran.Commit()
            End Using
            ' This runs after the commit and outside the transaction. A failure here still returns
            ' FAIL, even though the pallet changes have already been committed.
            rollUpMethodResult = New Pallet(_sysArgs).RecalculatePalletLines(palletIds)
            If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            ' Only the exception message is kept in the result.
            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, ex.Message)
        End Try
    End Function

    Public Function ApplyFreshQualityMarketHolds(ByVal packrunCode As String, ByVal marketIds As List(Of Integer), Optional qclot As String = "") As IMethodResult
        Try

            Dim rollUpMethodResult As IMethodResult
            Dim packrun As New Packrun(_sysArgs)
            Dim qcLotRecord As New PackrunQcLot(_sysArgs)
            Dim qcLotMarket As New PackrunQcLotMarket(_sysArgs)
            Dim bIsNewQcLot As Boolean = False
            ' The argument is tried first as a packrun code, then as a numeric ID. A non-numeric
            ' string makes CInt throw, which the Catch turns into FAIL.
            rollUpMethodResult = packrun.OpenRecordByPackrunCode(packrunCode)
            If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                rollUpMethodResult = packrun.OpenRecord(CInt(packrunCode))
                If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)

            End If

            ' An explicit lot is opened by ID and must also belong to this packrun, or the open
            ' fails.
            If Not String.IsNullOrEmpty(qclot) Then
                With qcLotRecord
                    Dim qcLotFilterArgs As New PackrunQcLot.FilterArguments
                    qcLotFilterArgs.PackrunId("=") = packrun.ID
                    qcLotFilterArgs.Id("=") = CInt(qclot)
                    rollUpMethodResult = .OpenRecordByFilterArguments(qcLotFilterArgs)
                    If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
                End With
            Else
                ' Without an explicit lot, lot number "1" is used. It is created with the
                ' packrun's start time if missing, and bIsNewQcLot then widens the roll-up to the
                ' whole packrun.
                Dim lotNumber As Integer = 1
                With qcLotRecord
                    Dim qcLotFilterArgs As New PackrunQcLot.FilterArguments
                    qcLotFilterArgs.PackrunId("=") = packrun.ID
                    qcLotFilterArgs.LotNumber("=") = CStr(lotNumber)
                    rollUpMethodResult = .OpenRecordByFilterArguments(qcLotFilterArgs)
                    If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                        .AddNew()
                        .PackrunId = packrun.ID
                        .LotNumber = CStr(lotNumber)
                        .StartDateTime = packrun.StartDateTime
                        rollUpMethodResult = .SaveRecord()
                        If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
                        bIsNewQcLot = True
                    End If
                End With
            End If
            Dim marketHoldRecord = New QualityMarketHoldRecord(_sysArgs)
            With marketHoldRecord
                .Packrun = packrun
                .PackrunQCLot = qcLotRecord
                .MarketHolds = marketIds
                ' This calls the overload that takes a QualityMarketHoldRecord, chosen by its
                ' parameter type. It returns a result rather than throwing.
                rollUpMethodResult = UpdateQcLotMarkets(marketHoldRecord)
                If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
                rollUpMethodResult = RollUpQcLot(packrun.ID, qcLotRecord.ID, bIsNewQcLot)
                If rollUpMethodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(rollUpMethodResult.ErrorMessage)
            End With
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Works from market IDs rather than codes and does not de-duplicate them. Any market whose
    ''' DeletedDate differs from Constants.EmptyDateValue is skipped, so only markets without a
    ''' deleted date get linked.
    ''' </summary>
    Private Function UpdateQcLotMarkets(marketHoldRecord As QualityMarketHoldRecord) As IMethodResult
        Try
            Dim qcLotMarket As New PackrunQcLotMarket(_sysArgs)
            Dim market As New Market(_sysArgs)
            Dim markets As New List(Of String)
            Dim methodResult As IMethodResult
            qcLotMarket.EnforceDelete = True
            ' As in the other overload, all existing links are removed first, so an empty
            ' MarketHolds list clears the lot's markets.
            methodResult = qcLotMarket.DeleteRecordsByPackrunQcLotId(marketHoldRecord.PackrunQCLot.ID, False, True)
            If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception("Error deleting existing markets for batch in packhouse:" & methodResult.ErrorMessage)
            For Each marketId As Integer In marketHoldRecord.MarketHolds
                methodResult = market.OpenRecord(marketId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception("Unable to open market record with id: " & marketId)
                If market.DeletedDate = Constants.EmptyDateValue Then
                    With qcLotMarket
                        .AddNew()
                        .PackrunQcLotId = marketHoldRecord.PackrunQCLot.ID
                        .MarketId = market.ID
                        methodResult = .SaveRecord()
                        If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New Exception(String.Format("Unable to save QC Lot market record for market '{0}': {1}", market.MarketCode, methodResult.ErrorMessage))
                    End With
                End If
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL, ex.Message)
        End Try
    End Function
End Class
