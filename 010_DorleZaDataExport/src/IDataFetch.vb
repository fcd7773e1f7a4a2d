' Contract that fills a sync data set inside a caller-supplied transaction, with optional filters.
Option Strict On
Option Explicit On

Imports GardeLin.MasterData

Public Interface IDataFetch
    Sub FetchData(ByVal tran As System.Data.Common.DbTransaction, ByVal dataSet As GardeLin.MasterData.DataSyncDataSet, Optional filters As Object = Nothing)
End Interface
