Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports GardeLin.MasterData
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Fills one DataSyncDataSet from the "&lt;table&gt;DataFetch" class of each named table and sends it
''' to GardeLin in one SyncData call.
''' </summary>
Public Class DispatchExporter

    Private _sysArgs As ISystemArguments
    Private _dataSync As DispatchDataSync

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dataSync As DispatchDataSync)
        _sysArgs = sysArgs
        _dataSync = dataSync
    End Sub

    ''' <summary>
    ''' Every fetch runs on tran with the given filters (the despatch id). The first table with no
    ''' fetch class stops the export; a refusal by the service comes back as Fail with its text.
    ''' </summary>
    Public Function SyncData(ByVal tableNames As List(Of String), ByVal rollbackOnError As Boolean, ByVal tran As IDbTransaction, ByVal filters As Object) As IMethodResult
        Try
            Dim dataSet As New DataSyncDataSet
            Dim fetchFactory As New DataFetchFactory
            For Each tableName In tableNames
                Dim dataFetch As IDataFetch = fetchFactory.GetDataFetchInstance($"DorleZa.DataExport.{tableName}DataFetch")
                If dataFetch Is Nothing Then Throw New Exception($"Data fetch instance not found for table '{tableName}'")

                ' Some fetches read the registry or open records, so they take the system arguments.
                Dim sysArgsProperty = dataFetch.GetType.GetProperty("SysArgs")
                If sysArgsProperty IsNot Nothing Then sysArgsProperty.SetValue(dataFetch, _sysArgs)

                _dataSync.RaiseReportProgress(0, $"Fetching data for {tableName}")
                dataFetch.FetchData(CType(tran, DbTransaction), dataSet, filters)
            Next

            Dim errMessage As String = ""
            Dim fsWebSvc = Registry.AppReg(_sysArgs, CType(tran, DbTransaction)).GardeLinWebService
            Dim webSvcClient As New GardeLinDataSync.GardeLinDataSyncClient(HttpHelper.GetHttpBaseByAddress(fsWebSvc, True), New ServiceModel.EndpointAddress(fsWebSvc))
            If Not webSvcClient.SyncData(dataSet, rollbackOnError, errMessage, True) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Fail, errMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

End Class
