Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
''' <summary>
''' Bin tipping for the packing line: lists the bins that can be tipped onto a packrun and tips
''' or untips them through Pallet and Pack.
''' </summary>
Public Class BinTippingHelper

    ''' <summary>
    ''' In-store bins of the batch at the facility, with the bins allocated to the packrun. A batch
    ''' or facility id of zero or less applies no filter on that field.
    ''' </summary>
    Public Shared Function GetBinsForTipping(ByVal batchId As Integer, ByVal facilityId As Integer, ByVal inwards As Boolean, ByVal packrunId As Integer, ByVal sysArgs As ISystemArguments) As DataTable
        Dim fa As New vw_PalletTipList.FilterArguments
        If batchId > 0 Then fa.BatchId("=") = batchId
        If facilityId > 0 Then fa.FacilityId("=") = facilityId
        fa.InwardsProduct("=") = inwards
        fa.PalletStatusId("=") = PalletStatus.PalletStatusIndex.Instore
        Dim dt As DataTable = New vw_PalletTipList(sysArgs, Nothing).ListAsDataTable(fa)

        fa.PalletStatusId("=") = PalletStatus.PalletStatusIndex.AllocatedPackrun
        fa.AllocatedPackrunId("=") = packrunId
        dt.Merge(New vw_PalletTipList(sysArgs, Nothing).ListAsDataTable(fa))
        Return dt
    End Function

    ''' <summary>
    ''' Tips the bins onto the packrun in one transaction. On failure msg receives the message.
    ''' </summary>
    Public Shared Function TipBins(ByRef msg As String, ByVal palletNumbers As List(Of String), ByVal packrunId As Integer, ByVal sysArgs As ISystemArguments,
                                   ByVal useBinTipWeight As Boolean, ByVal packWeight As Decimal, ByVal deviceName As String) As Boolean
        Dim fa As New vw_PalletTipData.FilterArguments
        fa.SetFilter(vw_PalletTipData.TABLE_NAME, "PalletNumber", DbType.AnsiString, palletNumbers, "IN")
        Dim mr As IMethodResult = New Pallet(sysArgs).TipPalletsToPackrun(New vw_PalletTipData(sysArgs, Nothing).ListAsDataTable(fa), packrunId, useBinTipWeight, packWeight, False, deviceName)
        msg = mr.ErrorMessage
        Return mr.Result = MethodResultStatus.Success
    End Function

    ''' <summary>
    ''' Untips the bins, given by id, from the packrun.
    ''' </summary>
    Public Shared Function UntipBins(ByVal palletIds As List(Of Integer), ByVal packrunId As Integer, ByVal sysArgs As ISystemArguments, ByVal deviceName As String) As IMethodResult
        Dim fa As New vw_PalletTipData.FilterArguments
        fa.SetFilter(vw_PalletTipData.TABLE_NAME, "PalletId", DbType.Int32, palletIds, "IN")
        Return New Pallet(sysArgs).UntipPalletsFromPackrun(New vw_PalletTipData(sysArgs, Nothing).ListAsDataTable(fa), packrunId, deviceName)
    End Function

    ''' <summary>
    ''' Untips the bins, given by number, from the packrun.
    ''' </summary>
    Public Shared Function UntipBins(ByVal palletNumbers As List(Of String), ByVal packrunId As Integer, ByVal sysArgs As ISystemArguments, ByVal deviceName As String) As IMethodResult
        Dim fa As New vw_PalletTipData.FilterArguments
        fa.SetFilter(vw_PalletTipData.TABLE_NAME, "PalletNumber", DbType.AnsiString, palletNumbers, "IN")
        Return New Pallet(sysArgs).UntipPalletsFromPackrun(New vw_PalletTipData(sysArgs, Nothing).ListAsDataTable(fa), packrunId, deviceName)
    End Function

    Public Shared Function UntipPack(ByVal packId As Integer, ByVal sysArgs As ISystemArguments) As IMethodResult
        Return New Pack(sysArgs).UntipPackFromPackrun(packId)
    End Function

End Class
