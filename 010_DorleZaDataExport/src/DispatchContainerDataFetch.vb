' Reads container details for despatches into the DispatchContainer table of the sync data set,
' using the caller's SQL Server transaction and its connection. A positive despatch id passed as
' the filter limits the query to that despatch; otherwise every despatch with a matching container
' type and order is read. Adapter mappings rename source columns before the fill.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData

Public Class DispatchContainerDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' The filter is converted implicitly to Integer; Nothing becomes 0, which leaves out both
        ' the WHERE clause and its parameter.
        Dim dispatchId As Integer = filters
        Dim where As String = ""
        If dispatchId > 0 Then
            where = " WHERE Despatch.DespatchID = @DispatchId"
        End If
        ' TempRecorder adds ', ' only when both recorders are non-empty: 'A' and 'B' give 'A, B',
        ' while 'A' and '' give 'A'.
        Dim despatchAdapter As SqlDataAdapter = New SqlDataAdapter("SELECT Despatch.DespatchRef, ContainerType.ContainerTypeCode, Despatch.ContainerNumber," &
                                                                   " Despatch.SealNumber," &
                                                                   " Despatch.TempRecorder1 + (CASE WHEN Despatch.TempRecorder1 <> '' AND Despatch.TempRecorder2 <> '' THEN ', ' + Despatch.TempRecorder2 ELSE Despatch.TempRecorder2 END) AS TempRecorder," &
                                                                   " [Order].TemperatureSetting," &
                                                                   " [Order].VentSetting," &
                                                                   " [Order].HumiditySetting" &
                                                                   " FROM Despatch" &
                                                                   " INNER JOIN ContainerType ON ContainerType.ContainerTypeId = Despatch.ContainerTypeId" &
                                                                   " INNER JOIN [Order] ON [Order].OrderId = Despatch.OrderId" & where, CType(tran.Connection, SqlConnection))
        If dispatchId > 0 Then
            despatchAdapter.SelectCommand.Parameters.AddWithValue("@DispatchId", dispatchId)
        End If
        despatchAdapter.TableMappings.Add("Despatch", "DispatchContainer")
        With despatchAdapter.TableMappings("Despatch").ColumnMappings
            .Add("DespatchRef", "DispatchNumber")
            .Add("TemperatureSetting", "TemperatureSettting")
        End With
        despatchAdapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        ' Fill names its source table 'Despatch', which the mapping above sends to
        ' DispatchContainer.
        despatchAdapter.Fill(dataSet, "Despatch")
    End Sub

End Class
