Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
''' <summary>
''' Bin filling at the packing line: the products a packrun fills into bins of a pallet type, and
''' adding or deleting a weighed pack on a bin.
''' </summary>
Public Class BinFillingHelper
    Private ReadOnly mSysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' One row per product of the packrun that fills the pallet type.
    ''' </summary>
    Public Function GetProductForPackrun(ByVal packrunId As Integer, ByVal palletTypeId As Integer) As DataTable
        Dim fa As New vw_BinFillingProductToPalletTypes.FilterArguments
        fa.PackrunId("=") = packrunId
        fa.PalletTypeId("=") = palletTypeId
        Return New vw_BinFillingProductToPalletTypes(mSysArgs, Nothing).ListAsDataTableGroupByProduct(fa)
    End Function

    ''' <summary>
    ''' The packrun's products for the pallet type by printing station area, for one station.
    ''' </summary>
    Public Function GetProductForPackrunWithPrintingStations(ByVal packrunId As Integer, ByVal palletTypeId As Integer, ByVal printingStationId As Integer) As DataTable
        Return GetProductForPackrunWithPrintingStations(packrunId, palletTypeId, New List(Of Integer) From {printingStationId})
    End Function

    ''' <summary>
    ''' As above for the stations in a comma separated list of ids.
    ''' </summary>
    Public Function GetProductForPackrunWithPrintingStations(ByVal packrunId As Integer, ByVal palletTypeId As Integer, ByVal printingStationIds As String) As DataTable
        Return GetProductForPackrunWithPrintingStations(packrunId, palletTypeId, printingStationIds.Split(","c).Select(Function(s) CInt(s.Trim)).ToList)
    End Function

    Private Function GetProductForPackrunWithPrintingStations(ByVal packrunId As Integer, ByVal palletTypeId As Integer, ByVal printingStationIds As List(Of Integer)) As DataTable
        Dim fa As New vw_BinFillingProductToPalletTypes.FilterArguments
        fa.PackrunId("=") = packrunId
        fa.PalletTypeId("=") = palletTypeId
        fa.PrintingStationIds("IN") = printingStationIds
        Return New vw_BinFillingProductToPalletTypes(mSysArgs, Nothing).ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Creates one pack of the pack job with the weighed weight and moves it onto the bin, in one
    ''' transaction.
    ''' </summary>
    Public Function AddPackToPallet(ByVal palletNumber As String, ByVal packJobId As Integer, ByVal packWeight As Decimal, ByVal reference As String, ByVal enableMixedMaterials As Boolean) As IMethodResult
        Dim errMsg As String = ""
        mSysArgs.ObjectEvents.CacheStart()
        Try
            Using con As DbConnection = mSysArgs.Db.CreateConnection
                con.Open()
                Dim trans As DbTransaction = con.BeginTransaction
                Dim job As New PackJob(mSysArgs, trans)
                Dim mr As IMethodResult = job.OpenRecord(packJobId)
                If mr.Result <> MethodResultStatus.Success Then Throw New Exception(mr.ErrorMessage)

                Dim newPack As New Pack(mSysArgs, trans)
                ' Packed only where pallets are made packed, as CreateAndPalletisePacks makes its packs; MovePacksToPallet takes no
                ' packed pack onto an instore bin.
                mr = newPack.CreatePacks(job, errMsg, newPack, If(Application.SessionCache.PalletsCreatedInPackedStatus, PackStatus.PackStatusIndex.Packed, PackStatus.PackStatusIndex.Available), trans, packWeight:=packWeight)
                If mr.Result <> MethodResultStatus.Success Then Throw New Exception(errMsg)

                If Not New Pallet(mSysArgs, trans).MovePacksToPallet(palletNumber, New List(Of String) From {newPack.LookupField}, errMsg, trans) Then Throw New Exception(errMsg)
                trans.Commit()
            End Using
            mSysArgs.ObjectEvents.CacheCommit()
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    Public Function DeletePack(ByVal packNumber As String) As IMethodResult
        Dim p As New Pack(mSysArgs)
        Dim mr As IMethodResult = p.OpenRecordByPackNumber(packNumber)
        If mr.Result <> MethodResultStatus.Success Then Return mr
        Return p.DeleteRecord(p.ID, True, False)
    End Function

End Class
