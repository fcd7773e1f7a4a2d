' Reads the pallets on despatches into the DispatchPallet table, then reads the indicator codes of
' those pallets into PalletToPalletIndicator, both within the caller's SQL Server transaction. One
' despatch id from the filter argument narrows both queries, so the two tables cover the same
' despatches; zero or Nothing reads every despatch. The indicator read runs after the pallet fill.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData

Public Class DispatchPalletDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' Nothing converts to 0, meaning no despatch filter.
        Dim dispatchId As Integer = filters
        Dim where As String = ""
        If dispatchId > 0 Then
            where = " WHERE Despatch.DespatchID = @DispatchId"
        End If
        ' The left join keeps pallets with no temperature recorder, shown as an empty
        ' TempRecorder; a pallet with several recorder rows for the despatch appears once per
        ' recorder.
        Dim despatchAdapter As SqlDataAdapter = New SqlDataAdapter("SELECT Despatch.DespatchRef" &
                                                                   " , Pallet.PalletNumber" &
                                                                   " , Pallet.AlternatePalletNumber" &
                                                                   " , DespatchPallet.DeletedDate" &
                                                                   " , Despatch.ContainerNumber" &
                                                                   " , isnull(TempRecorderPallet.DespatchTempRecorderValue, '') as TempRecorder" &
                                                                   " FROM Despatch" &
                                                                   " INNER JOIN DespatchPallet ON Despatch.DespatchID = DespatchPallet.DespatchId" &
                                                                   " INNER JOIN Pallet ON DespatchPallet.PalletId = Pallet.PalletId" &
                                                                   " LEFT OUTER JOIN TempRecorderPallet ON Despatch.DespatchID = TempRecorderPallet.DespatchId AND Pallet.PalletId = TempRecorderPallet.PalletId" & where, CType(tran.Connection, SqlConnection))

        If dispatchId > 0 Then
            despatchAdapter.SelectCommand.Parameters.AddWithValue("@DispatchId", dispatchId)
        End If
        ' Rows filled under source name 'TransferOrder' go to DispatchPallet; the mapping and the
        ' Fill call must use the same name.
        despatchAdapter.TableMappings.Add("TransferOrder", "DispatchPallet")
        With despatchAdapter.TableMappings("TransferOrder").ColumnMappings
            .Add("DespatchRef", "DispatchNumber")
            .Add("PalletNumber", "PalletNumber")
            .Add("AlternatePalletNumber", "AlternatePalletNumber")
            .Add("DeletedDate", "DeletedDate")
            .Add("ContainerNumber", "ContainerNumber")
            .Add("TempRecorder", "TempRecorder")
        End With
        despatchAdapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        despatchAdapter.Fill(dataSet, "TransferOrder")
        ' The id already converted here is passed on, so both reads use the same filter.
        PopulatePalletToPalletIndicator(dispatchId, tran, dataSet)
    End Sub

    ''' <summary>
    ''' Reads one row per pallet and indicator pair, only for indicators whose type is marked
    ''' SentFromMarketer; a pallet with no such indicator gives no row.
    ''' </summary>
    Private Sub PopulatePalletToPalletIndicator(dispatchId As Integer, tran As DbTransaction, dataSet As DataSyncDataSet)
        Dim where As String = ""
        If dispatchId > 0 Then
            where = " WHERE DespatchPallet.DespatchID = @DispatchId"
        End If
        ' The SentFromMarketer condition always applies: it starts the WHERE clause when there is
        ' no despatch filter and is ANDed on otherwise. With id 42 the clause becomes ' WHERE
        ' DespatchPallet.DespatchID = @DispatchId AND PalletIndicatorType.SentFromMarketer = 1'.
        If String.IsNullOrEmpty(where) Then
            where = " WHERE PalletIndicatorType.SentFromMarketer = 1"
        Else
            where &= " AND PalletIndicatorType.SentFromMarketer = 1"
        End If
        Dim adapter As SqlDataAdapter = New SqlDataAdapter("SELECT Pallet.PalletNumber, PalletIndicator.PalletIndicatorCode" &
                                                           " FROM DespatchPallet" &
                                                           " INNER JOIN Pallet ON DespatchPallet.PalletId = Pallet.PalletId" &
                                                           " INNER JOIN PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId" &
                                                           " INNER JOIN PalletIndicator ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId" &
                                                           " INNER JOIN PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId" & where, CType(tran.Connection, SqlConnection))
        If dispatchId > 0 Then
            adapter.SelectCommand.Parameters.AddWithValue("@DispatchId", dispatchId)
        End If
        adapter.TableMappings.Add("DispatchPallet", "PalletToPalletIndicator")
        adapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        ' Filling under 'PalletToPalletIndicator' writes into the data set table of that name.
        adapter.Fill(dataSet, "PalletToPalletIndicator")
    End Sub

End Class
