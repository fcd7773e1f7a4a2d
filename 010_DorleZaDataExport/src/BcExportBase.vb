' Shared base for exports that push records to a web API. It holds the connection settings, the
' invoice rows to export and configuration read at construction. Subclasses build a JSON body and
' call Post. Post sends the body to a company-scoped URL built by Url, using a client that carries
' a bearer token. It turns both HTTP failures and errors listed in the response body into a failed
' method result. ExecuteQuery, the two dimension builders and PayloadCurrencyCode are helpers for
' assembling payloads from query rows.
Imports System.Net.Http
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects
Imports System.Data.Common
Imports Newtonsoft.Json
Imports FPMGardeLinWebApiCommunication

Public Class BcExportBase
    Protected _sysArgs As ISystemArguments
    Protected _dbTrans As DbTransaction = Nothing
    Protected _apiUrl As String
    Protected _token As String
    Protected _companyName As String
    ''' <summary>
    ''' Distinct invoice Ids from the export rows, so several rows sharing one Id yield it once:
    ''' rows with Ids 5, 5 and 7 give {5, 7}.
    ''' </summary>
    Protected ReadOnly Property InvoiceIds As List(Of Integer)
        Get
            Return (From row In _invoiceData
                    Select CInt(row("Id"))).Distinct().ToList()
        End Get
    End Property

    Protected _invoiceData As DataTable

    Public Sub New(sysArgs As ISystemArguments, invoiceData As DataTable, token As String, apiUrl As String, companyName As String)
        _sysArgs = sysArgs
        _apiUrl = apiUrl
        _token = token
        _companyName = companyName
        _invoiceData = invoiceData
        ' The default currency Id is read once here. PayloadCurrencyCode opens the matching
        ' currency record later, on first use.
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        _defaultCurrencyId = appReg.DefaultCurrencyId
        appReg = Nothing
    End Sub

    ''' <summary>
    ''' A new client is created on each call and carries the bearer token header. Post disposes it
    ''' through its Using block.
    ''' </summary>
    Private Function Client() As HttpClient
        Client = New HttpClient()
        Client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")
    End Function

    ''' <summary>
    ''' An empty or missing companyName falls back to the company given to the constructor. Single
    ''' quotes are doubled before URL escaping so the name stays a quoted literal in the
    ''' companies(name = '...') segment. A trailing slash on the base URL is trimmed so the route is
    ''' not joined with a double slash.
    ''' </summary>
    Private ReadOnly Property Url(apiRoute As String, Optional companyName As String = "") As String
        Get
            If String.IsNullOrEmpty(companyName) Then
                companyName = _companyName
            End If

            Dim urlBuilder As New StringBuilder()
            urlBuilder.Append(_apiUrl.TrimEnd("/"c)).Append($"/companies(name ='{Uri.EscapeDataString(companyName.Replace("'", "''"))}')/{apiRoute}")
            Return urlBuilder.ToString()
        End Get
    End Property

    Protected _glCode As String
    Protected _glDescription As String

    Protected Const _payloadReplacePlaceholder = "**PayLoadReplace**"

    ''' <summary>
    ''' Succeeds only when the status code is a success and the body lists no errors. The async post
    ''' runs on a worker task and is blocked on with Result, so callers stay synchronous. Any
    ''' exception, including one from parsing the body, is caught and returned as a failed result
    ''' instead of being thrown.
    ''' </summary>
    Protected Function Post(json As String, apiRoute As String, Optional companyName As String = "") As IMethodResult

        Try
            Using apiClient = Client()
            Using postData As New StringContent(json)
            postData.Headers.ContentType = Headers.MediaTypeHeaderValue.Parse("application/json")
            Dim requestUrl = Me.Url(apiRoute, companyName)
            Using result = System.Threading.Tasks.Task.Run(Function() apiClient.PostAsync(requestUrl, postData)).Result

            If Not result.IsSuccessStatusCode Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, WebApiCommunicationHelper.GetResponseErrorMessage(result))
            End If

            ' A 2xx reply can still carry errors in its body, so the body is checked before
            ' success is reported.
            Dim errors = GetErrors(result)

            If errors IsNot Nothing AndAlso errors.Count > 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Join(vbCrLf, errors))
            End If
            End Using
            End Using
            End Using
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessFul)

    End Function

    ''' <summary>
    ''' The body is decoded twice: the outer object's response member holds a JSON string, which is
    ''' then decoded into the error list.
    ''' </summary>
    Protected Function GetErrors(result As HttpResponseMessage) As List(Of String)
        Dim resultContent = result.Content.ReadAsStringAsync().Result

        Dim bcResult As BcResponse = JsonConvert.DeserializeObject(Of BcResponse)(resultContent)

        Dim parsedErrors As ResponseErrors = JsonConvert.DeserializeObject(Of ResponseErrors)(bcResult.response)
        Return parsedErrors.errors

    End Function

    ''' <summary>
    ''' Combines the SELECT text, WHERE clause, filter arguments and optional GROUP BY into one
    ''' command, with Nothing passed for the transaction, and reads the result into a table.
    ''' </summary>
    Protected Function ExecuteQuery(query As String, where As String, args As FilterArguments, Optional groupBy As String = "") As DataTable

        Dim resultTable As DataTable
        Using cmd = Data.CreateCommand(_sysArgs, Nothing, args, query, where, "", groupBy)
            resultTable = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
        End Using
        Return resultTable

    End Function
    ' Add more payload Dimension Values for more payload lines such as Job or Job Phase
    Protected Function PayloadLineDimensions(lineRow As DataRow) As List(Of Dimension)

        ' Only columns present in the row's table produce a dimension, in the order PRODUCT,
        ' COSTCENTRE, PIVOT. A DBNull value gives an empty dimension value.
        Dim dimensions As New List(Of Dimension)()
        If lineRow.Table.Columns.Contains("SubVarietyCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "PRODUCT", .dimensionValue = lineRow("SubVarietyCode").ToString()})
        End If
        If lineRow.Table.Columns.Contains("AccountingBranchCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "COSTCENTRE", .dimensionValue = lineRow("AccountingBranchCode").ToString()})
        End If
        If lineRow.Table.Columns.Contains("SupplierModuleCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "PIVOT", .dimensionValue = lineRow("SupplierModuleCode").ToString()})
        End If

        Return dimensions
    End Function

    ''' <summary>
    ''' Builds dimensions for cost rows with the same column checks and order as
    ''' PayloadLineDimensions.
    ''' </summary>
    Protected Function CostPayloadLineDimensions(lineRow As DataRow) As List(Of Dimension)

        Dim dimensions As New List(Of Dimension)()
        If lineRow.Table.Columns.Contains("SubVarietyCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "PRODUCT", .dimensionValue = lineRow("SubVarietyCode").ToString()})
        End If
        If lineRow.Table.Columns.Contains("AccountingBranchCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "COSTCENTRE", .dimensionValue = lineRow("AccountingBranchCode").ToString()})
        End If
        If lineRow.Table.Columns.Contains("SupplierModuleCode") Then
            dimensions.Add(New Dimension With {.dimensionCode = "PIVOT", .dimensionValue = lineRow("SupplierModuleCode").ToString()})
        End If

        Return dimensions
    End Function


    Private _defaultCurrencyId As Integer
    Private _defaultCurrency As Currency
    ''' <summary>
    ''' Returns an empty code when no default currency Id is configured, when the given code matches
    ''' the default currency's code, or when it is N/A. Otherwise it returns the given code: with a
    ''' default of ZAR, USD returns USD and ZAR returns empty. The default record is opened once and
    ''' cached in _defaultCurrency.
    ''' </summary>
    Protected Function PayloadCurrencyCode(setCurrencyCode As String) As String

        Dim currencyCode = ""
        If Not _defaultCurrencyId > 0 Then
            Return currencyCode
        End If

        If _defaultCurrency Is Nothing Then
            _defaultCurrency = New Currency(_sysArgs)
            _defaultCurrency.OpenRecord(_defaultCurrencyId)
        End If

        If _defaultCurrency.CurrencyCode <> setCurrencyCode AndAlso Not setCurrencyCode = "N/A" Then
            currencyCode = setCurrencyCode
        End If

        Return currencyCode

    End Function

End Class
