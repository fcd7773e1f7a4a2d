Imports System.Data.Common
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Records a pallet card print job: a PrintJob transaction header with one TransPalletPrintJob line
''' for each pallet printed.
''' </summary>
Public Class PrintJobTransactionHelper

    Private ReadOnly mSysArgs As ISystemArguments
    Private ReadOnly mDbTransaction As DbTransaction

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mDbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Saves the header, then a line per pallet; stops at the first save that fails and returns it.
    ''' </summary>
    Public Function CreatePrintJobTransaction(ByVal palletCardTypeId As Integer, ByVal palletCardFormatId As Integer, ByVal printerId As Integer, ByVal networkShare As String, ByVal palletIds As List(Of Integer)) As IMethodResult
        Dim header As TransHeader = New TransactionManager(mSysArgs, mDbTransaction).CreateTransHeader(TransTypeIndex.PrintJob)
        Dim result As IMethodResult = header.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

        For Each palletId As Integer In palletIds
            Dim job As New TransPalletPrintJob(mSysArgs, mDbTransaction)
            job.AddNew()
            job.TransHeaderid = CInt(header.ID)
            job.PalletId = palletId
            job.PalletCardTypeId = palletCardTypeId
            job.PalletCardFormatId = palletCardFormatId
            job.PrinterId = printerId
            job.NetworkShare = networkShare
            result = job.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        Next
        Return result
    End Function

End Class
