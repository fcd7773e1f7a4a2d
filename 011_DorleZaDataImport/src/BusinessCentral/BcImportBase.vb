' Base for Business Central import classes that fetches data over HTTP with a bearer token. The
' constructor reads the token endpoint, credentials, API base URL and company name from AppReg
' settings, and derived classes then call SendGet or SendTypedGet with a route. Each request goes
' through Client, which creates the instance's HttpClient on first use, renews the token when the
' stored expiry has passed and resets the Authorization header. SendGet returns HTTP and transport
' failures as a ReturnValue rather than throwing.
Imports System.Data.Common
Imports System.Net.Http
Imports System.Text
Imports DorleZa.BusinessObjects.Registry
Imports DorleZa.Interfaces.Structures
Imports DorleZa.RegistryWrappers
Imports DorleZa.DataImport.BusinessCentral.Json
Imports Newtonsoft.Json
Imports FPMGardeLinWebApiCommunication

Namespace BusinessCentral

Public Class BcImportBase

#Region "Fields"

    Protected _sysArgs As Torvovia.Interfaces.ISystemArguments
    Protected _dbTrans As DbTransaction = Nothing

    Private _clientId As String
    Private _microsoftUri As String
    Private _clientSecret As String
    Private _apiUrl As String
    Private _token As String
    Private _companyName As String
    ''' <summary>
    ''' Starts at Date's default minimum value, so the first Client call always requests a token.
    ''' </summary>
    Private _tokenExpirationTime As Date
    Private _apiClient As HttpClient
    ''' <summary>
    ''' Shared by all instances for token requests only; each instance keeps its own API client
    ''' because the Authorization header is set per instance.
    ''' </summary>
    Private Shared ReadOnly _tokenClient As New HttpClient

#End Region

#Region " Public Methods "

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans

        With AppReg(_sysArgs)
            _microsoftUri = .MicrosoftURL
            _clientId = .ClientID
            _clientSecret = .ClientSQL
            _apiUrl = .BusinessCentralAPIURL
            _token = .ClientSQL
            _companyName = .ProductionCompanyName
        End With
    End Sub

#End Region

#Region " Private Methods "

    Private Function Client() As HttpClient
        If _apiClient Is Nothing Then
            _apiClient = New HttpClient
        End If
        CheckAndRefreshToken()
        ' Removing first means the header holds only the current token after each call.
        _apiClient.DefaultRequestHeaders.Remove("Authorization")
        _apiClient.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        Return _apiClient
    End Function

    Private ReadOnly Property Url(apiRoute As String) As String
        Get
            Dim urlBuilder = New StringBuilder()
            ' For base "base/api/" with company Main and route "items", the trailing slash is
            ' trimmed to give "base/api/companies(name ='Main')/items".
            urlBuilder.Append($"{_apiUrl.TrimEnd("/"c)}").Append($"/companies(name ='{_companyName}')/{apiRoute}")
            Return urlBuilder.ToString()
        End Get
    End Property

    Private Sub CheckAndRefreshToken()
        ' A failed refresh leaves the old expiry in place, so the next request tries again.
        If _tokenExpirationTime < Now Then
            RefreshBearerToken()
        End If
    End Sub

#End Region

#Region " Protected Methods "

    Public Sub RefreshBearerToken() 'get BC API token

        Dim tokenEndpoint As String = _microsoftUri

        Dim requestData As New Dictionary(Of String, String) From {
            {"client_id", _clientId},
            {"client_secret", _clientSecret},
            {"grant_type", "client_credentials"},
            {"scope", "https://api.businesscentral.dynamics.com/.default"}
        }

        Dim content As FormUrlEncodedContent = New FormUrlEncodedContent(requestData)

        ' A refusal keeps neither the token nor the expiry, so the API call that follows reports it.
        Dim httpResponse = _tokenClient.PostAsync(tokenEndpoint, content).Result
        If Not httpResponse.IsSuccessStatusCode Then Return
        Dim response = JsonSerialisationHelper.GetJsonObject(Of BCTokenResponse)(httpResponse)

        _token = response.access_token
        ' Expiry is fixed at one hour from now rather than read from the response.
        _tokenExpirationTime = Now.AddHours(1)

    End Sub

#Region " API Requests - protected"

    Protected Async Function SendTypedGet(Of T)(apiRoute As String, Optional cancelToken As Threading.CancellationToken = Nothing) As Task(Of ReturnValue(Of T))

        Dim response = Await SendGet(apiRoute, cancelToken)

        If response.Result.IsSuccessful Then
            ' The body's JSON "value" member is deserialized as T and returned on its own.
            Dim typedResponse = JsonConvert.DeserializeObject(Of ApiResponse(Of T))(Await response.Value.Content.ReadAsStringAsync())

            Return New ReturnValue(Of T)(typedResponse.value)
        Else
            ' A failed request's MethodResult is passed through unchanged.
            Return New ReturnValue(Of T)(response.Result)
        End If

    End Function

    Protected Async Function SendGet(apiRoute As String, Optional cancelToken As Threading.CancellationToken = Nothing) As Task(Of ReturnValue(Of HttpResponseMessage))

        Try
            Dim response = Await Client.GetAsync(Url(apiRoute), cancelToken)

            If Not response.IsSuccessStatusCode Then
                ' A non-success status becomes an Exception-status MethodResult carrying the
                ' helper's error message.
                Dim methRes = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception, WebApiCommunicationHelper.GetResponseErrorMessage(response))
                Return New ReturnValue(Of HttpResponseMessage)(methRes)
            Else
                Return New ReturnValue(Of HttpResponseMessage)(response)
            End If

        Catch ex As Exception
            ' This also catches errors from the token refresh inside Client and from cancellation,
            ' returning them instead of throwing.
            Return New ReturnValue(Of HttpResponseMessage)(ex)
        End Try

    End Function

#End Region

#End Region

End Class
End Namespace
