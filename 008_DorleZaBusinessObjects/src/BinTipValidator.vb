Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
''' <summary>
''' Checks the rows of vw_PalletTipData before Pallet.TipPalletsToPackrun tips them.
''' </summary>
Public Class BinTipValidator

    ''' <summary>
    ''' Each pallet must be in store or allocated to the packrun; a packrun that only tips
    ''' allocated pallets takes only pallets allocated to it. Every failing pallet is named.
    ''' </summary>
    Public Shared Function ValidateBinsToTip(ByVal sysArgs As ISystemArguments, ByVal palletList As DataTable, ByVal packrunId As Integer) As IMethodResult
        Dim oPackrun As New Packrun(sysArgs)
        Dim mr As IMethodResult = oPackrun.OpenRecord(packrunId)
        If mr.Result <> MethodResultStatus.Success Then Return mr

        Dim errMsg As String = ""
        For Each row As DataRow In palletList.AsEnumerable.GroupBy(Function(dr) dr.NzInt("PalletId")).Select(Function(g) g.First)
            Dim statusId As Integer = row.NzInt("PalletStatusId")
            If statusId <> PalletStatus.PalletStatusIndex.Instore AndAlso statusId <> PalletStatus.PalletStatusIndex.AllocatedPackrun Then
                errMsg &= String.Format("Pallet {0} is not in store.{1}", row.NzStr("PalletNumber"), vbNewLine)
            ElseIf oPackrun.OnlyTipAllocatedPallets AndAlso row.NzInt("AllocatedPackrunId") <> packrunId Then
                errMsg &= String.Format("Pallet {0} is not allocated to this packrun.{1}", row.NzStr("PalletNumber"), vbNewLine)
            End If
        Next

        If errMsg <> "" Then Return New MethodResult(MethodResultStatus.Failed, errMsg)
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

End Class
