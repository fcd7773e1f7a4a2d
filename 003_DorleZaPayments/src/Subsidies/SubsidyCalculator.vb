' Recalculates subsidy amounts per payment account and planting for each subsidy parent. It
' deletes the parent's existing records, splits the parent's Total by weight and queues the new
' rows in a bulk insert helper. The ids are processed in batches of 50, and each batch is fetched
' in one query and written with one bulk insert. Packrun parents take their plantings from
' PackrunOriginalReceiptLocator, while inwards receipt parents read theirs directly. The object
' event cache is started for the run and committed at the end only when this call started it.
' Errors are returned as method results rather than thrown to the caller.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Namespace Subsidies
Public Class SubsidyCalculator
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' Only used to register the PaymentAccountSubsidy type with the insert helper in the
    ''' constructor.
    ''' </summary>
    Private _businessObject As PaymentAccountSubsidy
    ''' <summary>
    ''' Accumulates rows through InsertRecord until CommitRecords writes them once per batch.
    ''' </summary>
    Private _insertHelper As BulkInsertHelper

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _businessObject = New PaymentAccountSubsidy(_sysArgs, _dbTrans)

        _insertHelper = New BulkInsertHelper(_sysArgs, _dbTrans, New BulkInsertHelper.Options() With {.EnableObjectEvents = True})
        _insertHelper.Add(_businessObject)
    End Sub

    Public Function CalculateSubsidies() As IMethodResult
        Try
            Dim ids As List(Of Integer) = CalculatorDataProvider.FetchSubsidyParentIds(_sysArgs, _dbTrans)

            Return CalculateSubsidies(ids)
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    Public Function CalculateSubsidies(subsidyParentIds As List(Of Integer)) As IMethodResult
        Dim cacheCleanup As Boolean = False

        ' Only the call that started the cache commits it in Finally, so an outer caller's cache
        ' is left for that caller to commit.
        If Not _sysArgs.ObjectEvents.IsCacheStarted Then
            _sysArgs.ObjectEvents.CacheStart()
            cacheCleanup = True
        End If

        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)

        Try
            ' Example: 120 ids give batches of 50, 50 and 20.
            For Each subsidyParentIdBatch As IEnumerable(Of Integer) In subsidyParentIds.InBatches(50)
                Dim table As DataTable = CalculatorDataProvider.FetchSubsidyParents(_sysArgs, _dbTrans, subsidyParentIdBatch.ToList())
                ' One SubsidyParent instance is repopulated for each row rather than created anew.
                Dim subsidyParent As New SubsidyParent(_sysArgs, _dbTrans)

                For Each row As DataRow In table.Rows
                    subsidyParent.PopulatePropertiesFromDataRow(row, New String() {}).ThrowIfError()
                    ' Clearing the parent's existing records first keeps a rerun from duplicating
                    ' amounts. Types not matched below end up with their records deleted and none
                    ' added.
                    DeleteExistingRecords(subsidyParent.ID).ThrowIfError()

                    Select Case subsidyParent.SubsidyTypeId
                        Case SubsidyType.SubsidyTypeIndex.Packrun
                            CalculatePackrunSubsidy(subsidyParent).ThrowIfError()
                        Case SubsidyType.SubsidyTypeIndex.InwardsReceipt
                            CalculateReceiptSubsidy(subsidyParent).ThrowIfError()
                        Case Else
                    End Select
                Next

                CommitRecords().ThrowIfError()
            Next

            ' This is always the initial success result, because failures leave through the
            ' exceptions caught below.
            Return result
        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        Finally
            If cacheCleanup Then
                _sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Flattens the located plantings, groups them by planting and payment account, and gives each
    ''' group its weight share of Total rounded to 6 places. A totalWeight of zero makes the
    ''' division throw, and the caller turns that into an error result.
    ''' </summary>
    Private Function CalculatePackrunSubsidy(subsidyParent As SubsidyParent) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)
        Dim locator As New PackrunOriginalReceiptLocator(_sysArgs, _dbTrans)
        Dim receipts As List(Of Structures.PackrunOriginalReceipt) = locator.Locate(subsidyParent.ChildObjectId)
        Dim plantings As New List(Of Structures.PackrunOriginalPlanting)
        For Each receipt As Structures.PackrunOriginalReceipt In receipts
            plantings.AddRange(receipt.Plantings)
        Next
        Dim groupedPlantings = plantings.GroupBy(Function(p) New With {Key p.PlantingId, Key p.PaymentAccountId})
        Dim totalWeight As Decimal = plantings.Sum(Function(p) p.WeightTipped)
        Dim calculatedTotal As Decimal = 0

        For Each packrunGroup In groupedPlantings
            Dim subsidy As New PaymentAccountSubsidy(_sysArgs, _dbTrans)

            With subsidy
                .SubsidyParentId = subsidyParent.ID
                .SubsidyId = subsidyParent.SubsidyId
                .PaymentAccountId = packrunGroup.Key.PaymentAccountId
                .PlantingId = packrunGroup.Key.PlantingId
                ' The first row suffices because the query takes SupplierModuleId from the
                ' planting and SupplierId from that module.
                .SupplierModuleId = packrunGroup.First.SupplierModuleId
                .SupplierId = packrunGroup.First.SupplierId
                Dim amt As Decimal = Math.Round(subsidyParent.Total *
                                                (packrunGroup.Sum(Function(p) p.WeightTipped) / totalWeight),
                                                6)
                .Amount = amt

                ' The last group takes Total minus the earlier rounded amounts, so the records add
                ' up to Total. Example: Total 100 over three equal weights gives 33.333333,
                ' 33.333333 and then 33.333334.
                If groupedPlantings.Count > 1 AndAlso
                   packrunGroup.Key.PaymentAccountId = groupedPlantings.Last.Key.PaymentAccountId AndAlso
                   packrunGroup.Key.PlantingId = groupedPlantings.Last.Key.PlantingId Then
                    .Amount = subsidyParent.Total - calculatedTotal
                End If

                ' This adds the rounded share, not the remainder, but the remainder only affects
                ' the last group, after which the sum is not used.
                calculatedTotal += amt
            End With

            result = InsertRecord(subsidy)
            result.ThrowIfError($"Error inserting packrun subsidy records: {result.ErrorMessage}")
        Next

        Return result
    End Function

    ''' <summary>
    ''' Each planting row from the receipt becomes its own record without grouping. Shares and the
    ''' last-row remainder work as for packruns.
    ''' </summary>
    Private Function CalculateReceiptSubsidy(subsidyParent As SubsidyParent) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)
        Dim plantings As DataTable = CalculatorDataProvider.FetchReceiptPlantings(_sysArgs, _dbTrans, subsidyParent.ChildObjectId)
        Dim calculatedTotal As Decimal = 0
        Dim totalWeight As Decimal = plantings.AsEnumerable().Sum(Function(dr) dr.NzDec("Weight"))

        For Each dr As DataRow In plantings.Rows
            Dim plantingWeight As Decimal = dr.NzDec("Weight")
            Dim receiptPercentage As Decimal = (plantingWeight / totalWeight)
            Dim subsidy As New PaymentAccountSubsidy(_sysArgs, _dbTrans)

            With subsidy
                .SubsidyParentId = subsidyParent.ID
                .SubsidyId = subsidyParent.SubsidyId
                .PaymentAccountId = dr.NzInt("PaymentAccountId")
                .SupplierId = dr.NzInt("SupplierId")
                .SupplierModuleId = dr.NzInt("SupplierModuleId")
                .PlantingId = dr.NzInt("PlantingId")

                Dim amt As Decimal = Math.Round(receiptPercentage * subsidyParent.Total, 6)
                .Amount = amt

                If plantings.Rows.Count > 1 AndAlso
                   plantings.Rows.IndexOf(dr) = plantings.Rows.IndexOf(plantings.AsEnumerable().Last()) Then
                    .Amount = subsidyParent.Total - calculatedTotal
                End If

                calculatedTotal += amt
            End With

            result = InsertRecord(subsidy)
            result.ThrowIfError($"Error inserting inwards receipt subsidy record: {result.ErrorMessage}")
        Next

        Return result
    End Function

    Private Function DeleteExistingRecords(subsidyParentId As Integer) As IMethodResult
        Dim filterArgs As New PaymentAccountSubsidy.FilterArguments With {
            .SubsidyParentId = subsidyParentId
        }

        ' Deletes every PaymentAccountSubsidy matching this parent id.
        Return New PaymentAccountSubsidy(_sysArgs, _dbTrans).BulkDeleteRecordsByFilterArguments(filterArgs, True)
    End Function

    Private Function InsertRecord(accountSubsidy As Object) As IMethodResult
        ' Queues the record in the helper. Nothing is written until CommitRecords is called.
        Return _insertHelper.AddRow(accountSubsidy, True)
    End Function

    Private Function CommitRecords() As IMethodResult
        Return _insertHelper.PerformBulkInsert()
    End Function
End Class
End Namespace
