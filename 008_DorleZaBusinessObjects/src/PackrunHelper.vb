' Answers questions about one packrun through the query builder. They cover whether its pack jobs
' produced any packs, how many pallets it tipped or allocated, and whether its packs or given
' pallets are fair trade. One method also sets FairTrade on all its packs with a direct UPDATE.
' The methods are shared, keep no state, and each builds and runs its own query. The fair-trade
' checks read the distinct FairTrade values of the matching packs and answer False when there are
' none.
Imports System.Data.Common
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Public Class PackrunHelper
    Public Shared Function PackrunHasGeneratedInventory(sysArgs As ISystemArguments, packrunId As Int32) As Boolean
        ' Counts packs joined to their pack jobs, filtered on the packrun; any count above zero
        ' means inventory was generated. No transaction is passed here.
        Return RadQueryBuilderUtils.BuildQuery(New Pack(sysArgs)) _
            .Count(Of Pack)("PackID", "CountOfPacks") _
            .InnerJoin(Of Pack)(New PackJob(sysArgs)) _
            .ExecuteScaler(Of Int32)(New PackJob.FilterArguments With {.PackrunId = packrunId}) > 0
    End Function

    Public Shared Function GetTippedCount(sysArgs As ISystemArguments, tran As DbTransaction, packrunId As Int32) As Int32
        Dim packrunFargs As New Packrun.FilterArguments With {.Id = packrunId}
        ' Merging puts the packrun id and the Tipped status into one filter, and the join on
        ' TippedPackrunId counts only pallets tipped into this packrun.
        Dim palletFargs As New Pallet.FilterArguments With {.PalletStatusId = PalletStatus.PalletStatusIndex.Tipped}
        packrunFargs.MergeFilterArgs(palletFargs)
        Return RadQueryBuilderUtils.BuildQuery(New Pallet(sysArgs, tran)) _
            .Count(Of Pallet)(Pallet.FieldNames.PalletId, "CountOfPallet") _
            .InnerJoin(Of Pallet)(New Packrun(sysArgs, tran), Packrun.FieldNames.PackrunId, Pallet.FieldNames.TippedPackrunId) _
            .ExecuteScaler(Of Int32)(packrunFargs)
    End Function
    Public Shared Function GetAllocatedCount(sysArgs As ISystemArguments, tran As DbTransaction, packrunId As Int32) As Int32
        Dim packrunFargs As New Packrun.FilterArguments With {.Id = packrunId}
        ' Same count as GetTippedCount, but for Allocated pallets joined on AllocatedPackrunId.
        Dim palletFargs As New Pallet.FilterArguments With {.PalletStatusId = PalletStatus.PalletStatusIndex.Allocated}
        packrunFargs.MergeFilterArgs(palletFargs)
        Return RadQueryBuilderUtils.BuildQuery(New Pallet(sysArgs, tran)) _
            .Count(Of Pallet)(Pallet.FieldNames.PalletId, "CountOfPallet") _
            .InnerJoin(Of Pallet)(New Packrun(sysArgs, tran), Packrun.FieldNames.PackrunId, Pallet.FieldNames.AllocatedPackrunId) _
            .ExecuteScaler(Of Int32)(packrunFargs)
    End Function

    Public Shared Function UpdateFairTradeForPacks(sysArgs As ISystemArguments, tran As DbTransaction, packrunId As Integer, newValue As Boolean) As IMethodResult
        Const sql As String = "
                    UPDATE Pack
	                    SET Pack.FairTrade = @FairTrade
	                    FROM Pack INNER JOIN PackJob ON PackJob.PackJobId = Pack.PackJobId
                    "
        ' The join to PackJob lets the packrun filter reach Pack, so every pack in the packrun's
        ' jobs gets the new value.
        Dim fargs As New PackJob.FilterArguments With {.PackrunId = packrunId}

        Using cmd = CreateCommand(sysArgs, tran, fargs, sql, CreateWhereFromArrayList(fargs))
            sysArgs.Db.AddInParameter(cmd, "FairTrade", DbType.Boolean, newValue)
            ExecuteNonQuery(sysArgs, tran, cmd)
        End Using

        Return New MethodResult
    End Function

    ''' <summary>
    ''' Return whether the packrun generated inventory is fairtrade. Only the first inventory item is considered
    ''' FairTrade is KEY to how the packrun is treated in costing etc.
    ''' </summary>
    Public Shared Function IsPackrunGeneratedInventoryFairTrade(sysArgs As ISystemArguments, tran As DbTransaction, packrunId As Int32) As Boolean
        Dim fields = RadQueryBuilderUtils.BuildQuery(New Pack(sysArgs, tran)) _
                        .Select(Of Pack)(New String() {Pack.FieldNames.FairTrade}) _
                        .InnerJoin(Of Pack)(New PackJob(sysArgs, tran)) _
                        .GroupAll()

        Dim distinctLst = fields.ExecuteToList(Of Boolean)(False, New PackJob.FilterArguments With {.PackrunId = packrunId})

        ' The result is that value only when every matching pack agrees: [True] gives True, while
        ' [True, False] or an empty list gives False.
        If distinctLst.Distinct.Count = 1 Then
            Return distinctLst.First
        End If

        Return False
    End Function

    ''' <summary>
    ''' Same rule as the packrun check, applied to the packs on the given pallets.
    ''' </summary>
    Public Shared Function IsPalletFairTrade(sysArgs As ISystemArguments, tran As DbTransaction, palletIds As IEnumerable(Of Int32)) As Boolean
        Dim fields = RadQueryBuilderUtils.BuildQuery(New Pack(sysArgs, tran)) _
                        .Select(Of Pack)(New String() {Pack.FieldNames.FairTrade}) _
                        .GroupAll()

        Dim fargs As New Pack.FilterArguments
        fargs.PalletIds = palletIds

        Dim distinctLst = fields.ExecuteToList(Of Boolean)(False, fargs)

        If distinctLst.Distinct.Count = 1 Then
            Return distinctLst.First
        End If

        Return False
    End Function


    ''' <summary>
    ''' Return whether the packrun has been tipped or allocated and is all fairtrade. 
    ''' </summary>
    Public Shared Function IsTippedOrAllocatedFairTrade(sysArgs As ISystemArguments, tran As DbTransaction, packrunId As Int32, Optional ByRef hasTippedOrAllocated As Boolean = False) As Boolean

        Dim fields = RadQueryBuilderUtils.BuildQuery(New Pack(sysArgs, tran)) _
                        .Select(Of Pack)(New String() {Pack.FieldNames.FairTrade}) _
                        .InnerJoin(Of Pack)(New Pallet(sysArgs, tran)) _
                        .GroupAll()

        ' Packs on pallets tipped into the packrun and packs on pallets allocated to it are read
        ' separately and combined, so a value can appear once from each query.
        Dim lst = fields.ExecuteToList(Of Boolean)(False, New Pallet.FilterArguments With {.TippedPackrunId = packrunId})
        lst.AddRange(fields.ExecuteToList(Of Boolean)(False, New Pallet.FilterArguments With {.AllocatedPackrunId = packrunId}))

        ' hasTippedOrAllocated is only ever set to True; when no packs are found, the caller's
        ' variable keeps its earlier value.
        If lst.Count <> 0 Then hasTippedOrAllocated = True
        If lst.Count > 0 Then
            ' All values must be True, so tipped [True] with allocated [False] gives False.
            Return lst.All(Function(x) x)
        End If

        Return False
    End Function
End Class
