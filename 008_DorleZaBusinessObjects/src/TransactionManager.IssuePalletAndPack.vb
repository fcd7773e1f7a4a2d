' Issues packs and pallets against a product issue, or reverses that, as steps of a transaction
' header. For each transaction pallet or pack, it reloads the shared pallet or pack object held in
' processObjects and copies the new status onto it. It then deletes or creates the product-issue
' link row, with every write going through mSysArgs and mDbTransaction. A new pack link is
' attached to the product-issue pallet row found by pallet and issue id, so that pallet link has
' to exist first. The per-record helpers raise exceptions on failure, while Process_IssuePack
' reports its own checks through errmsg.
#Region " Imports "

Imports System
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports z.BulkOperations
Imports DorleZa.DapperObjects

#End Region

Partial Public Class TransactionManager

#Region " Enums & Constants "

    ''' <summary>
    ''' Callback shape for reporting progress as a percentage plus a message; the methods below do
    ''' not invoke it.
    ''' </summary>
    Public Delegate Sub ProgressUpdateEventHandler(ByVal percent As Integer, ByVal msg As String)

#End Region

#Region " Class Members "

    Public Enum StockItemSuffix
        Pack = 1
        Pallet = 2
    End Enum

    Public Enum StockItemLength
        Pallet1 = 8
        Pallet2 = 9
        Pack = 10
        FullPallet = 18
    End Enum

#End Region

#Region " Member Variables "

#End Region

#Region " Code "

    ''' <summary>
    ''' Handles one transaction pallet in three steps: it sets the pallet's status, removes or adds
    ''' the pallet's product-issue link depending on whether the header is DeletePallet, and saves
    ''' the transaction row last. It either returns True or throws; it never returns False.
    ''' </summary>
    Private Function Process_TransPallet_IssuePallet(ByVal processObjects As TransactionManagerProcessObjects, ByVal tranPallet As TransPallet) As Boolean
        Dim result As IMethodResult
        Dim pallet As Pallet

        ' update pallet status
        pallet = processObjects.Pallet
        ' processObjects.Pallet is shared between calls, so it is reopened for this pallet id
        ' before its status is overwritten.
        result = pallet.OpenRecord(tranPallet.PalletId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPallet_IssuePallet: {0}", result.ErrorMessage))
        End If
        pallet.PalletStatusId = tranPallet.PalletStatusId
        result = pallet.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPallet_IssuePallet: {0}", result.ErrorMessage))
        End If

        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DeletePallet Then
            Dim filterArguments = New ProductIssuePallet.FilterArguments
            ' Both pallet and issue ids are matched, so only this pallet's link to this particular
            ' issue is deleted.
            filterArguments.PalletId("=") = tranPallet.PalletId
            filterArguments.ProductIssueId("=") = tranPallet.ProductIssueId
            Dim productIssuePallet = New ProductIssuePallet(mSysArgs, mDbTransaction)
            productIssuePallet.EnforceDelete = True
            result = productIssuePallet.DeleteRecordsByFilterArguments(filterArguments, False, False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPallet_IssuePallet: {0}", result.ErrorMessage))
            End If
        Else
            ' Any other transaction type inserts a new link row pairing the issue with the pallet.
            Dim productIssuePallet = New ProductIssuePallet(mSysArgs, mDbTransaction) With {
                    .ProductIssueId = tranPallet.ProductIssueId,
                    .PalletId = tranPallet.PalletId
                }
            result = productIssuePallet.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
            End If
        End If

        ' The transaction pallet row is saved only after the pallet and link writes have
        ' succeeded.
        result = tranPallet.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPallet_IssuePallet: {0}", result.ErrorMessage))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Entry point for a pack issue. It rejects a header with no TransPack rows, saves the header,
    ''' stamps the header ID on each pack row, and then processes the rows in order. It returns
    ''' False with errmsg for the first two checks, but exceptions from the per-pack step propagate
    ''' to the caller.
    ''' </summary>
    Public Function Process_IssuePack(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        With processObjects.TransHeader
            If .TransPack.Count = 0 Then
                errmsg = "No Trans Pack records with trans header record."
                Return False
            End If

            Dim result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = String.Format("TransHeader Save err: {0}", result.ErrorMessage)
                Return False
            End If

            For Each tranPack As TransPack In .TransPack
                ' Read after the header save above, so a newly inserted header's ID reaches every
                ' pack row.
                tranPack.TransHeaderId = CInt(processObjects.TransHeader.ID)
                If Not Process_TransPack_IssuePack(processObjects, tranPack) Then Return False
            Next
        End With

        Return True
    End Function

    ''' <summary>
    ''' Handles one transaction pack. It updates the shared pack object's status, saves the
    ''' transaction pack row, and then deletes or creates the pack's product-issue link depending on
    ''' whether the header is DeletePack.
    ''' </summary>
    Private Function Process_TransPack_IssuePack(ByVal processObjects As TransactionManagerProcessObjects, ByVal tranPack As TransPack) As Boolean
        Dim pack As Pack
        Dim result As IMethodResult

        ' update pack status
        pack = processObjects.Pack
        result = pack.OpenRecord(tranPack.PackId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
        End If
        pack.PackStatusId = tranPack.PackStatusId
        result = pack.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
        End If

        result = tranPack.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
        End If

        If processObjects.TransHeader.TransTypeId = DorleZaConstants.TransTypeIndex.DeletePack Then
            Dim filterArguments = New ProductIssuePack.FilterArguments
            ' Only PackId is filtered here, so every issue link for this pack is removed, not only
            ' the one for this transaction's issue.
            filterArguments.PackId("=") = tranPack.PackId
            Dim productIssuePack = New ProductIssuePack(mSysArgs, mDbTransaction)
            productIssuePack.EnforceDelete = True
            result = productIssuePack.DeleteRecordsByFilterArguments(filterArguments, False, False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPallet_IssuePallet: {0}", result.ErrorMessage))
            End If
        Else
            Dim productIssuePack = New ProductIssuePack(mSysArgs, mDbTransaction)
            Dim productIssuePallet = New ProductIssuePallet(mSysArgs, mDbTransaction)
            ' A new pack link hangs off the product-issue pallet row for the pack's pallet and
            ' issue. If opening that row does not report success, an exception is thrown and no
            ' pack link is written.
            Dim filterArguments As New ProductIssuePallet.FilterArguments
            filterArguments.PalletId("=") = tranPack.PalletId
            filterArguments.ProductIssueId("=") = tranPack.ProductIssueId
            result = productIssuePallet.OpenRecordByFilterArguments(filterArguments)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
            End If
            ' The pack link stores the ID of the pallet link row, not the pallet id itself.
            productIssuePack.ProductIssuePalletId = CInt(productIssuePallet.ID)
            productIssuePack.PackId = tranPack.PackId
            result = productIssuePack.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Process_TransPack_IssuePack: {0}", result.ErrorMessage))
            End If
        End If

        Return True
    End Function

#End Region

End Class
