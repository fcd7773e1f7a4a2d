Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports GardeLin.MasterData
Imports System.Data.Common

''' <summary>
''' Builds a new MasterDataSet from the tables named in TablesToExport and sends it in one web
''' service call. Outcomes reach the caller only through events; ExportMasterData does not
''' throw.
''' </summary>
Public Class GardeLinMasterDataExport
    ''' The system arguments
    Dim _sysArgs As ISystemArguments
    Private _dataExporter As IGardeLinMasterDataExporter
    Private _MasterDataSet As MasterDataSet

    ''' <summary>
    ''' Gardelin master table set
    ''' </summary>
    Property MasterDataSet As MasterDataSet
        Set(value As MasterDataSet)
            _MasterDataSet = value
        End Set
        Get
            Return _MasterDataSet
        End Get
    End Property

    ''' <summary>
    ''' Occurs when the message changes
    ''' </summary>
    Public Event MessageChanged(message As String)

    ''' <summary>
    ''' Occurs when the progress changes
    ''' </summary>
    Public Event ProgressChanged(message As String)

    ''' <summary>
    ''' Occurs when there is an error
    ''' </summary>
    Public Event ExportError(errorMessage As String)

    ''' <summary>
    ''' Occurs when the export completes
    ''' </summary>
    Public Event ExportComplete()

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GardeLinMasterDataExport"/> class.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    Sub New(sysArgs As ISystemArguments)

        ' Stash the system arguments for future use
        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' List of the tables to export as defined in the XML data master
    ''' </summary>
    Public Property TablesToExport As List(Of String)
        Set(value As List(Of String))
            _TablesToExport = value
        End Set
        Get
            Return _TablesToExport
        End Get
    End Property
    Private _TablesToExport As List(Of String)

    ''' <summary>
    ''' Export master data from local cache to GardeLin
    ''' </summary>
    Public Sub ExportMasterData()
        ' Any exception, including one rethrown from a failed result, ends up as a single
        ' ExportError event.
        Try
            RaiseEvent MessageChanged("Fetching master data for export...")

            '
            ' Fetch all the data from the local cache to be sent to the GardeLin back office system
            '
            Dim result As IMethodResult = FetchMasterData()
            ' If the fetch fails, nothing is sent to the service.
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New Exception(result.ErrorMessage)
            End If
            result = Nothing

            ' Exports the data and returns the result
            RaiseEvent MessageChanged("Exporting data to GardeLin...")
            result = ExportToGardeLin()
            Select Case result.Result
                ' Web service error happens on the client side, there's some exception thrown with the formatted message on the remote side
                Case IMethodResult.MethodResultStatus.Fail
                    ' Fail means the service refused the data and returned text. That text
                    ' goes out line by line through ProgressChanged, not through ExportError.
                    BuildWebServiceReturnError(result.ErrorMessage)

                ' FailWithException means the call itself threw, so it is reported through
                ' ExportError.
                Case IMethodResult.MethodResultStatus.FailWithException
                    Throw New Exception(result.ErrorMessage)

                Case Else
                    RaiseEvent ProgressChanged("")
            End Select
            result = Nothing

            ' Its all gone to plan so let the user know the job is done.
            RaiseEvent ExportComplete()

        Catch ex As Exception
            RaiseEvent ExportError(ex.Message)
        Finally
            ' Runs on every path, so progress text is cleared even after an error.
            RaiseEvent ProgressChanged("")
        End Try
    End Sub

    ''' <summary>
    ''' Push the server error msg to the UI
    ''' </summary>
    ''' <param name="errMsg"></param>
    Private Sub BuildWebServiceReturnError(errMsg As String)
        ' Assume all custom exception here are relevant to user
        For Each errRow In errMsg.TrimEnd(ControlChars.CrLf).Split(ControlChars.Cr).Reverse().ToArray()
            ' Lines are raised in reverse order, so the last line of the server message is
            ' raised first.
            RaiseEvent ProgressChanged(errRow)
        Next
    End Sub


    ''' <summary>
    ''' Fetch master data from the LOCAL cache ready for exporting to gardelin
    ''' </summary>
    Private Function FetchMasterData() As IMethodResult
        Dim dataExporterFactory As New GardeLinMasterDataExportFactory
        Dim dataExporter As IGardeLinMasterDataExporter

        ' A new set on every run, so rows from an earlier export are never resent.
        MasterDataSet = New MasterDataSet

        Try
            '
            ' For each data table defined in the xml data master, execute it's matching data export class
            '
            For Each itemToFetch In TablesToExport

                ' Late bound reflection call to an object called "DorleZa.DataExport.'tableName'Export"
                dataExporter = dataExporterFactory.GetDataExporterInstance($"DorleZa.DataExport.{itemToFetch}Export")
                ' The first table with no exporter stops the whole fetch. Class lookup is
                ' "<table>Export" in this namespace, ignoring case.
                If dataExporter Is Nothing Then Throw New Exception($"Data export instance not found for table '{itemToFetch}' ensure all export tables are correctly implemented. Contact Support")

                ' Return current action info method
                RaiseEvent MessageChanged($"Fetching data for {itemToFetch}")
                RaiseEvent ProgressChanged("")

                ' The following database and sql calls MUST have a connection opened against the database provider DbConnection works with this setup
                Using cnn As DbConnection = CType(_sysArgs, IDalvaVanbase).Db.CreateConnection
                    ' Each table gets its own connection, opened before its exporter runs and
                    ' disposed when it returns. _sysArgs must implement IDalvaVanbase;
                    ' otherwise the cast fails and the fetch returns FailWithException.
                    cnn.Open()
                    ' Now get all the data and return the Master Data set
                    dataExporter.FetchData(_sysArgs, MasterDataSet, cnn)

                End Using
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
            ' return and trap errors
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Export the value and error if fail to export filled dataset, gardelin back office system
    ''' </summary>
    Private Function ExportToGardeLin() As IMethodResult
        Dim errMessage As String = ""
        ' The same registry address supplies both the binding and the endpoint.
        Dim fsWebSvc = Registry.AppReg(_sysArgs).GardeLinWebService
        Dim httpBase = HttpHelper.GetHttpBaseByAddress(fsWebSvc, True)

        Dim webSvcClient As GardeLinDataSync.GardeLinDataSyncClient = Nothing
        Try

            webSvcClient = New GardeLinDataSync.GardeLinDataSyncClient(httpBase, New ServiceModel.EndpointAddress(fsWebSvc))

            ' If import fail, return error text
            If webSvcClient.ImportMasterData(Me.MasterDataSet, errMessage) = False Then
                ' errMessage is filled by the service call when it returns False.
                Return New MethodResult(IMethodResult.MethodResultStatus.Fail, errMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

        Catch exp As Exception
            ' Transport or client errors land here and are reported through ExportError.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, exp.Message)
        Finally
            If webSvcClient IsNot Nothing Then
                Try
                    webSvcClient.Close()
                Catch
                    webSvcClient.Abort()
                End Try
            End If
        End Try
    End Function

End Class
