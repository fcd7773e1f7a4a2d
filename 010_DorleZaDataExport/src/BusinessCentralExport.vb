' Exports accounting data to Business Central by splitting one table on its TypeId into sales
' invoices, sales credits, purchase orders and buyer-created tax invoices. Each group goes to its
' own exporter class. Before building an exporter, each path calls CheckAndRefreshToken, which
' fetches an OAuth bearer token when the cached one has passed its expiry. The token, the API URL
' and the company name from the registry are then passed into the exporter. Each group export
' catches its own exceptions and returns a result, so one failing group does not stop later ones,
' and Export merges their messages into one failure. Packaging consumption and product inventory
' are exported through separate public methods.
Imports DorleZa.BusinessObjects
Imports System.Net.Http
Imports Newtonsoft.Json
Imports DorleZa.DataImport
Imports System.ServiceModel
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports FPMGardeLinWebApiCommunication


Public Class BusinessCentralExport
    Implements IAccountingExport
    Private _sysArgs As ISystemArguments
    Dim _businessCentralApiUrl As String
    Dim _microsoftUrl As String
    Dim _clientId As String
    Dim _clientSecret As String
    Dim _companyName As String
    ''' <summary>
    ''' Shared by every export made through this instance; each exporter receives the value current
    ''' at its construction.
    ''' </summary>
    Private _token As String
    ''' <summary>
    ''' Starts at the earliest date, so the first check always finds it expired and requests a
    ''' token before any post.
    ''' </summary>
    Private _tokenExpirationTime As Date = Date.MinValue
    ''' <summary>
    ''' Kept between token requests and disposed only when the next request replaces it.
    ''' </summary>
    Private _client As HttpClient

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        ' Reads all connection settings once at construction, and the instance uses only these
        ' copies afterwards.
        With Registry.AppReg(_sysArgs)
            _businessCentralApiUrl = .BusinessCentralTransactionAPIURL
            _microsoftUrl = .MicrosoftURL
            _clientId = .ClientID
            ' The client secret is taken from the ClientSQL setting.
            _clientSecret = .ClientSQL
            _companyName = .ProductionCompanyName
        End With
    End Sub

    ''' <summary>
    ''' Runs the four group exports in a fixed order: invoices, credits, purchase orders, then
    ''' grower payments. Each one runs even when an earlier one fails.
    ''' </summary>
    Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export
        Dim anyExportErrors As Boolean
        ' The header is used only when at least one group fails, and each failing group adds its
        ' message on its own line.
        Dim resultMessage As String = $"Export completed with errors:{vbCrLf}{vbCrLf}"
        Try
            Dim salesInvoiceResult As IMethodResult = ExportSalesInvoices(exportData)
            If salesInvoiceResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                anyExportErrors = True
                resultMessage &= $"{salesInvoiceResult.ErrorMessage}{vbCrLf}"
            End If

            Dim salesCreditResult As IMethodResult = ExportSalesCredits(exportData)
            If salesCreditResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                anyExportErrors = True
                resultMessage &= $"{salesCreditResult.ErrorMessage}{vbCrLf}"
            End If

            Dim purchaseOrderResult As IMethodResult = ExportPurchaseOrders(exportData)
            If purchaseOrderResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                anyExportErrors = True
                resultMessage &= $"{purchaseOrderResult.ErrorMessage}{vbCrLf}"
            End If


            Dim growerPaymentResult As IMethodResult = ExportGrowerPaymentInvoices(exportData)
            If Not growerPaymentResult.IsSuccessful Then
                anyExportErrors = True
                resultMessage &= $"{growerPaymentResult.ErrorMessage}{vbCrLf}"
            End If

            If anyExportErrors Then
                ' Throwing here lands in the Catch below, which turns the gathered text into a
                ' Failed result.
                Throw New Exception(resultMessage)
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function


    Private Function ExportSalesInvoices(exportData As DataTable) As IMethodResult
        Try
            Dim salesDataRows As EnumerableRowCollection(Of DataRow) = exportData.AsEnumerable.Where(Function(row) row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.SalesInvoice)

            ' An empty group succeeds without requesting a token. The check is also needed because
            ' CopyToDataTable throws on an empty sequence.
            If salesDataRows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' Clone copies the full table's schema without rows, and Merge then adds the selected
            ' rows, so the exporter sees the same columns as the input.
            Dim salesData As DataTable = exportData.Clone
            salesData.Merge(salesDataRows.CopyToDataTable)
            ' The token is checked just before construction so the exporter receives a current
            ' value.
            CheckAndRefreshToken()
            Dim invoiceDataExport As New BcSalesInvoice(_sysArgs, salesData, _token, _businessCentralApiUrl, _companyName)
            Return invoiceDataExport.ExportSalesData
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    Private Function ExportSalesCredits(exportData As DataTable) As IMethodResult
        Try
            Dim salesDataRows As EnumerableRowCollection(Of DataRow) = exportData.AsEnumerable.Where(Function(row) row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.CreditInvoice)

            If salesDataRows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Dim salesData As DataTable = exportData.Clone
            salesData.Merge(salesDataRows.CopyToDataTable)
            CheckAndRefreshToken()
            Dim creditDataExport As New BcSalesCredit(_sysArgs, salesData, _token, _businessCentralApiUrl, _companyName)
            Return creditDataExport.ExportCreditData
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    Public Function ExportPackagingConsumption(fromDate As Date) As IMethodResult
        Try
            CheckAndRefreshToken()
            ' No table is passed here, and the export is driven by the fromDate given to
            ' ExportPackagingConsumption.
            Dim consumptionDataExport As New BcPackagingConsumption(_sysArgs, Nothing, _token, _businessCentralApiUrl, _companyName)
            Return consumptionDataExport.ExportPackagingConsumption(fromDate)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function


    Private Function ExportPurchaseOrders(exportData As DataTable) As IMethodResult
        Try
            Dim poDataRows As EnumerableRowCollection(Of DataRow) = exportData.AsEnumerable.Where(Function(row) row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.PurchaseOrder)

            If poDataRows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Dim poData As DataTable = exportData.Clone
            poData.Merge(poDataRows.CopyToDataTable)
            CheckAndRefreshToken()
            Dim poDataExport As New BcPurchaseOrder(_sysArgs, poData, _token, _businessCentralApiUrl, _companyName)
            Return poDataExport.ExporPOData
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    Private Function ExportGrowerPaymentInvoices(exportData As DataTable) As IMethodResult
        Try

            Dim gicDataRows As EnumerableRowCollection(Of DataRow) = exportData.AsEnumerable.Where(Function(dr) dr.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice)

            If gicDataRows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            CheckAndRefreshToken()
            ' Unlike the other groups, these filtered rows go through CopyToDataTableElseClone
            ' instead of being merged into a clone of the full table.
            Dim gicDataExport As New BcGrowerInvoice(_sysArgs, gicDataRows.CopyToDataTableElseClone, _token, _businessCentralApiUrl, _companyName)
            Return gicDataExport.ExportGrowerInvoices
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try


    End Function

    Public Function ExportProductInventory(exportData As DataTable) As IMethodResult
        Try
            ' An empty table returns Successful without requesting a token or building the
            ' exporter.
            If exportData.AsEnumerable.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            CheckAndRefreshToken()
            Dim productInventoryData As New BcProductInventory(_sysArgs, exportData, _token, _businessCentralApiUrl, _companyName)
            Return productInventoryData.ExportInventoryData
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    Private Sub CheckAndRefreshToken()
        ' The expiry is a local time one hour after the last successful grant, so a token obtained
        ' at 09:00 is replaced by the first call after 10:00.
        If _tokenExpirationTime < Now Then
            GetBearerToken()
        End If
    End Sub

    ''' <summary>
    ''' Requests an app-only token through the OAuth 2.0 client credentials grant. It blocks on
    ''' .Result, so a failed request surfaces as an exception that the calling export catches. A
    ''' refusal keeps neither the token nor the expiry, so the API call that follows reports it.
    ''' </summary>
    Public Sub GetBearerToken()
        Dim tokenRequestString As String = _microsoftUrl

        ' The old client is disposed before a new one is made, so only one client is held at a
        ' time.
        If _client IsNot Nothing Then
            _client.Dispose()
        End If
        _client = New HttpClient()

        Dim values As New Dictionary(Of String, String)
        values.Add("client_id", _clientId)
        values.Add("client_secret", _clientSecret)
        values.Add("grant_type", "client_credentials")
        ' The .default scope asks for the application permissions already granted to this client
        ' for the Business Central API.
        values.Add("scope", "https://api.businesscentral.dynamics.com/.default")

        Dim content As New FormUrlEncodedContent(values)

        Dim httpResponse = _client.PostAsync(tokenRequestString, content).Result
        If Not httpResponse.IsSuccessStatusCode Then Return
        ' On success the body is read into BCTokenResponse, and only access_token is kept from it.
        Dim response As BCTokenResponse = JsonSerialisationHelper.GetJsonObject(Of BCTokenResponse)(httpResponse)
        _token = response.access_token
        ' The lifetime is fixed at one hour from now, whatever else the response contains.
        _tokenExpirationTime = Now.AddHours(1)
    End Sub
End Class
