' Wraps calls to the GardeLin web API for one connection record. The constructor picks the
' connection ID, falling back to the default from Registry.AppReg, then builds a fixed
' operation-to-URL table from WebApiUrl, which loads the connection record on first read. Each
' Authenticated call gets a fresh HttpClient from GetLoggedInClient. That client calls Login,
' which reuses the token cached on the connection record or fetches a new one with an HMAC
' signature, and then sends Basic credentials made of key and token. Failures in those calls come
' back as 400 responses built locally rather than as exceptions, and GetResponseErrorMessage turns
' any failed response into readable text.
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Security.Cryptography
Imports System.Text
Imports DorleZa.BusinessObjects
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports ErrorResponseJson = DorleZa.MYOBApiCommunication.ErrorResponseJson

Public Class WebApiCommunicationHelper
    ''' <summary>
    ''' These are the keys of _apiFunctionRoutes, and the constructor gives every member a route. A
    ''' new member added without a matching Case leaves GetUri throwing KeyNotFoundException for it.
    ''' </summary>
    Public Enum ApiOperations
        ApiKey
        TokenAuthentication
        Produces
        Varietys
        Exporters
        Suppliers
        Growers
        ProductionAreas
        ProductGroups
        ProductSizes
        GrowingMethods
        GrowingRegions
        PackTypes
        ProductClasses
        PalletTypes
        Brands
        Grades
        LabelIndicators
        PackagingTreatments
        Products
        ProductToPalletTypes
        Ports
        Carriers
        Customers
        CustomerGroups
        ShippingCompanies
        ShipmentTypes
        ContainerTypes
        Vessels
        Markets
        CustomerSuitabilities
        StorageTypes
        SubmissionProfiles
        UsdaBlocks
        SohPallets
        WebApiRequest
        Dispatches
        DispatchRequests
        Sites
        PalletIndicators
        PalletIndicatorTypes
        PackSummaries
        CreditLimits
        SalesInvoiceFileProductMappings
        BinSubmissionImport
    End Enum

    Private ReadOnly _sysargs As ISystemArguments
    ''' <summary>
    ''' Filled once in the constructor and never rebuilt, so later changes to WebApiUrl do not alter
    ''' these URLs.
    ''' </summary>
    Private ReadOnly _apiFunctionRoutes As New Dictionary(Of ApiOperations, String)
    ''' <summary>
    ''' Lazy cache for WebApiUrl; it stays Nothing until the first read or set.
    ''' </summary>
    Private _webApiUrl As String
    Private Shared _loginToken As TokenAuthenticationJson
    Private _gardeLinApiKey As String
    Private _gardeLinApiKeySecret As String

    Private _gardeLinApiConnection As GardeLinApiConnection
    ''' <summary>
    ''' Fixed at construction; the GardeLinApiConnection getter compares the loaded record's ID
    ''' against it.
    ''' </summary>
    Private ReadOnly _GardeLinApiConnectionId As Integer

    ''' <summary>
    ''' An ID of 0 means "use the registry default". Because every route reads WebApiUrl,
    ''' construction opens the connection record and throws ApplicationException if that open fails.
    ''' </summary>
    Public Sub New(sysargs As ISystemArguments, Optional gardeLinApiCommunicationId As Integer = 0)
        _sysargs = sysargs
        If gardeLinApiCommunicationId = 0 Then
            gardeLinApiCommunicationId = Registry.AppReg(sysargs).DefaultGardeLinApiConnectionId
        End If
        _GardeLinApiConnectionId = gardeLinApiCommunicationId
        ' Only the first WebApiUrl read queries the record, unless the URL came back empty. For
        ' example, base B gives Sites "B/masterdata/Site/" but Ports "B/masterdata/Port" with no
        ' trailing slash, so callers that append segments must know which form a route has.
        For Each operationType As ApiOperations In [Enum].GetValues(GetType(ApiOperations))
            Select Case operationType
                Case ApiOperations.ApiKey
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/security/apikey")
                Case ApiOperations.TokenAuthentication
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/security/token")
                Case ApiOperations.Produces
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Produce/")
                Case ApiOperations.Varietys
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/variety/")
                Case ApiOperations.Exporters
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Exporter/")
                Case ApiOperations.Suppliers
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Supplier/")
                Case ApiOperations.Growers
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Grower/")
                Case ApiOperations.ProductionAreas
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ProductionArea/")
                Case ApiOperations.ProductGroups
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ProductGroup/")
                Case ApiOperations.ProductSizes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ProductSize/")
                Case ApiOperations.GrowingMethods
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/GrowingMethod/")
                Case ApiOperations.GrowingRegions
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/GrowerRegion/")
                Case ApiOperations.PackTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/PackType/")
                Case ApiOperations.ProductClasses
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ProductClass/")
                Case ApiOperations.PalletTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/PalletType/")
                Case ApiOperations.Brands
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Brand/")
                Case ApiOperations.Grades
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Grade/")
                Case ApiOperations.LabelIndicators
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/LabelIndicator/")
                Case ApiOperations.PackagingTreatments
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/PackagingTreatment")
                Case ApiOperations.Products
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Product/")
                Case ApiOperations.ProductToPalletTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ProductToPalletType/")
                Case ApiOperations.Ports
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Port")
                Case ApiOperations.Carriers
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Carrier")
                Case ApiOperations.Customers
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Customer/")
                Case ApiOperations.CustomerGroups
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/CustomerGroup/")
                Case ApiOperations.ShippingCompanies
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ShippingCompany")
                Case ApiOperations.ShipmentTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ShipmentType")
                Case ApiOperations.ContainerTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/ContainerType")
                Case ApiOperations.Vessels
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Vessel")
                Case ApiOperations.Markets
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Market")
                Case ApiOperations.CustomerSuitabilities
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/CustomerSuitability")
                Case ApiOperations.StorageTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/StorageType")
                Case ApiOperations.SubmissionProfiles
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/SubmissionProfile")
                Case ApiOperations.UsdaBlocks
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/UsdaBlock")
                Case ApiOperations.Sites
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/Site/")
                Case ApiOperations.SohPallets
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/soh/SohPallet")
                Case ApiOperations.WebApiRequest
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/requests/WebApiRequest/")
                Case ApiOperations.Dispatches
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/dispatch/Dispatch")
                Case ApiOperations.DispatchRequests
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/dispatch/DispatchRequest/")
                Case ApiOperations.PalletIndicators
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/PalletIndicator")
                Case ApiOperations.PalletIndicatorTypes
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/PalletIndicatorType")
                Case ApiOperations.PackSummaries
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/packSummary/PackSummary")
                Case ApiOperations.CreditLimits
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/datafetch/CreditLimit/")
                Case ApiOperations.SalesInvoiceFileProductMappings
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/masterdata/SalesInvoiceFileProductMapping/")
                Case ApiOperations.BinSubmissionImport
                    _apiFunctionRoutes.Add(operationType, $"{WebApiUrl}/binsubmissions/import")
            End Select
        Next
    End Sub

    Public ReadOnly Property GardeLinApiConnectionId As Integer
        Get
            Return _GardeLinApiConnectionId
        End Get
    End Property

    ''' <summary>
    ''' Created on first use and reopened whenever the loaded record's ID differs from
    ''' GardeLinApiConnectionId. A failed open throws rather than handing back the blank
    ''' record.
    ''' </summary>
    Public ReadOnly Property GardeLinApiConnection As GardeLinApiConnection
        Get
            ' First use creates a blank record through AddNew so the ID check below has an object
            ' to compare.
            If _gardeLinApiConnection Is Nothing Then
                _gardeLinApiConnection = New GardeLinApiConnection(_sysargs)
                _gardeLinApiConnection.AddNew()
            End If

            If _gardeLinApiConnection.ID <> GardeLinApiConnectionId Then
                If _gardeLinApiConnection.OpenRecord(GardeLinApiConnectionId).Result <> MethodResultStatus.Success Then
                    Throw New ApplicationException("Unable to open GardeLin Api Connection record")
                End If
            End If

            Return _gardeLinApiConnection
        End Get
    End Property

    Public Property WebApiUrl As String
        Get
            ' In VB a comparison with String.Empty is also True for Nothing, so both the unset
            ' field and an empty value set through the setter fall back to the record.
            If _webApiUrl = String.Empty Then
                _webApiUrl = GardeLinApiConnection.GardeLinApiUrl
            End If

            Return _webApiUrl
        End Get
        Set(value As String)
            ' A new value affects only later reads of this property; the route table and GetUri
            ' keep the base URL read in the constructor.
            _webApiUrl = value
        End Set
    End Property

    Public ReadOnly Property GardeLinApiKey As String
        Get
            ' Same lazy load that treats Nothing or empty as unset; once loaded, the key is not
            ' refreshed if the connection record changes.
            If _gardeLinApiKey = String.Empty Then
                _gardeLinApiKey = GardeLinApiConnection.GardeLinApiKey
            End If

            Return _gardeLinApiKey
        End Get
    End Property

    ''' <summary>
    ''' Login decodes this as Base64 into the HMAC key, so a value that isn't valid Base64 makes
    ''' Login throw FormatException.
    ''' </summary>
    Public ReadOnly Property GardeLinApiKeySecret As String
        Get
            If _gardeLinApiKeySecret = String.Empty Then
                _gardeLinApiKeySecret = GardeLinApiConnection.GardeLinApiKeySecret
            End If

            Return _gardeLinApiKeySecret
        End Get
    End Property

    ''' <summary>
    ''' Keeps HttpClient's default timeout, unlike the get and post variants. Any exception, a
    ''' failed login included, comes back as a 400 response carrying the exception message.
    ''' </summary>
    Public Function AuthenticatedDelete(url As String) As HttpResponseMessage
        Try
            Return GetLoggedInClient.DeleteAsync(url).Result
        Catch ex As Exception
            ' CRLF pairs are removed because ReasonPhrase rejects line breaks.
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = ex.Message.Replace(vbCrLf, "")}
        End Try
    End Function

    Public Function AuthenticatedGet(url As String) As HttpResponseMessage
        Try
            Dim client As HttpClient = GetLoggedInClient()
            ' A six-minute timeout, set on the fresh client before its first request, which is the
            ' only point where HttpClient allows it.
            client.Timeout = TimeSpan.FromMinutes(6)
            Return client.GetAsync(url).Result
        Catch ex As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = ex.Message.Replace(vbCrLf, "")}
        End Try
    End Function

    ''' <summary>
    ''' Throws KeyNotFoundException only for a value outside ApiOperations, since the constructor
    ''' maps every member.
    ''' </summary>
    Public Function GetUri(operation As ApiOperations) As String
        Return _apiFunctionRoutes(operation)
    End Function

    ''' <summary>
    ''' Shared, so it needs no instance, and it returns "" for a success status. A failure starts
    ''' with the status name and the reason; for example, a 404 with reason "Not Found" gives
    ''' "NotFound: Not Found".
    ''' </summary>
    Public Shared Function GetResponseErrorMessage(result As HttpResponseMessage) As String
        Dim errorMsg As String = ""
        Try
            If Not result.IsSuccessStatusCode Then
                errorMsg = $"{result.StatusCode}: "
                If Not String.IsNullOrEmpty(result.ReasonPhrase) Then
                    errorMsg += result.ReasonPhrase
                End If

                ' Reads the body as an ErrorResponseJson chain. If the body doesn't parse, or
                ' parses to Nothing as an empty body does, the access to Message throws and the
                ' catch appends the raw body instead.
                If result.Content IsNot Nothing Then
                    Dim resultContent = result.Content.ReadAsStringAsync()
                    Dim json As String = New String(resultContent.Result)
                    Dim serializer As New JsonSerializer

                    Try
                        Dim reader As New StringReader(json)

                        Dim exception As ErrorResponseJson = CType(serializer.Deserialize(reader, GetType(ErrorResponseJson)), ErrorResponseJson)
                        errorMsg += vbCrLf & exception.Message
                        ' Walks the InnerException links. A level adds its ExceptionMessage and
                        ' stack trace only when ExceptionType is set, but the loop still follows
                        ' that level's inner exception.
                        Do
                            If exception.ExceptionType IsNot Nothing Then
                                errorMsg += vbCrLf & exception.ExceptionMessage
                                errorMsg += "Stack Trace: " & vbCrLf & exception.StackTrace
                            End If
                            exception = exception.InnerException
                        Loop While exception IsNot Nothing
                    Catch ex As Exception
                        errorMsg += vbCrLf & json
                    End Try
                End If
                If errorMsg.Length = 0 Then
                    errorMsg = "Unable to determine response error"
                End If
            End If
        Catch ex As Exception
            ' With this outer catch the method itself never throws, even if reading the content
            ' fails.
            errorMsg = "Unable to generate response error message: " + ex.Message
        End Try
        Return errorMsg
    End Function

    ''' <summary>
    ''' Serializes with Json.NET defaults and allows the request one hour. Failures in
    ''' serialization, login or sending become a 400 response.
    ''' </summary>
    Public Function AuthenticatedPost(Of T As Class)(url As String, data As T) As HttpResponseMessage
        Dim json As String = Nothing
        Try
            json = JsonConvert.SerializeObject(data)
            Dim client As HttpClient = GetLoggedInClient()
            client.Timeout = New TimeSpan(1, 0, 0)
            Dim content As New StringContent(json, Encoding.UTF8, "application/json")
            Return client.PostAsync(url, content).Result
        Catch ex As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = ex.Message.Replace(vbCrLf, "")}
        End Try
    End Function

    Public Function AuthenticatedPatch(Of T As Class)(url As String, data As T) As HttpResponseMessage
        Dim json As String = Nothing
        Try
            json = JsonConvert.SerializeObject(data)
            Dim client As HttpClient = GetLoggedInClient()
            client.Timeout = New TimeSpan(1, 0, 0)
            Dim content As New StringContent(json, Encoding.UTF8, "application/json")
            ' The absolute Uri is built from url, so a relative or malformed url throws
            ' UriFormatException, which becomes a 400 response.
            Return client.Patch(New Uri(url), content)
        Catch ex As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = ex.Message.Replace(vbCrLf, "")}
        End Try
    End Function

    ''' <summary>
    ''' Posts to apiUrl + "/security/apikey" with a plain client and no login, so it needs no
    ''' existing key or token. It also stores apiUrl in WebApiUrl, which changes later reads of that
    ''' property but not the route table. errMsg is appended to, never cleared.
    ''' </summary>
    Public Function CreateApiKey(apiUrl As String, apiKeyDescription As String, ByRef errMsg As String) As ApiKeyJson
        WebApiUrl = apiUrl
        Dim apiKey As New ApiKeyJson With {.Description = apiKeyDescription}
        Dim url As String = apiUrl + "/security/apikey"
        Dim client As New HttpClient()
        client.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
        Dim json As String = Nothing
        Try
            json = JsonConvert.SerializeObject(apiKey)
            Dim content As New StringContent(json, Encoding.UTF8, "application/json")
            Dim result As HttpResponseMessage = client.PostAsync(url, content).Result
            If result.IsSuccessStatusCode Then
                Return JsonSerialisationHelper.GetJsonObject(Of ApiKeyJson)(result)
            Else
                ' A failed status becomes an exception carrying the body, so it lands in the
                ' general catch and gets the "Could not create" prefix.
                Throw New Exception(result.Content.ReadAsStringAsync().Result)
            End If
        Catch ex As AggregateException
            ' Waiting on .Result wraps network failures in AggregateException; these get the
            ' exception-chain text without the prefix.
            RecursiveError(ex, errMsg)
            Return Nothing
        Catch ex As Exception
            RecursiveError(ex, errMsg)
            ' The prefix is placed in front of the chain text collected just above.
            errMsg = "Could not create new Api Key " + errMsg
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends one "message - type" line for ex and for each inner exception, outermost first. For
    ''' example, an AggregateException over an HttpRequestException gives two lines. Both branches
    ''' append the same text; the If only decides whether to recurse.
    ''' </summary>
    Private Sub RecursiveError(ex As Exception, ByRef errMsg As String)
        If ex.InnerException IsNot Nothing Then
            errMsg += ex.Message + " - " + ex.GetType().ToString() + vbCrLf
            RecursiveError(ex.InnerException, errMsg)
        Else
            errMsg += ex.Message + " - " + ex.GetType().ToString() + vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Appends apiKeyId directly to the ApiKey route from the constructor. On failure errMsg is
    ''' overwritten with the reason phrase and Nothing is returned.
    ''' </summary>
    Public Function GetApiKeyDetails(apiKeyId As String, ByRef errMsg As String) As ApiKeyJson
        'http://localhost:814/api/security/apikey
        Dim url As String = GetUri(ApiOperations.ApiKey) + apiKeyId
        Dim result As HttpResponseMessage = AuthenticatedGet(url)
        If result.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of ApiKeyJson)(result)
        Else
            errMsg = "Could not create new Api Key: " + result.ReasonPhrase
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Authenticated list of keys. On failure it replaces errMsg, whereas CreateApiKey appends to
    ''' it, and returns Nothing.
    ''' </summary>
    Public Function GetApiKeys(ByRef errMsg As String) As IEnumerable(Of ApiKeyJson)
        'http://localhost:814/api/security/apikey
        Dim url As String = GetUri(ApiOperations.ApiKey)
        Dim result As HttpResponseMessage = AuthenticatedGet(url)
        If result.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ApiKeyJson))(result)
        Else
            errMsg = "Could not create new Api Key: " + result.ReasonPhrase
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a new HttpClient on each call, so callers can still set Timeout. Login runs first and
    ''' may throw; the Authenticated callers catch that. For example, key "k1" and token "t9"
    ''' produce the header "Basic azE6dDk=", the Base64 of "k1:t9".
    ''' </summary>
    Private Function GetLoggedInClient() As HttpClient
        Dim client As New HttpClient()
        Dim token As String = Login()

        client.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json")) ' ACCEPT header
        client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Basic", Convert.ToBase64String(
            Encoding.UTF8.GetBytes($"{GardeLinApiKey}:{token}")))

        Return client
    End Function

    ''' <summary>
    ''' Returns the token held on the connection record and fetches a new one only when it is empty
    ''' or expired, so most requests make no token call.
    ''' </summary>
    Private Function Login() As String
        'Checking if the Token is null or if it is expired
        If GardeLinApiConnection.Token = String.Empty OrElse IsTokenExpired(GardeLinApiConnection.TokenExpiration) Then
            Dim data As TokenAuthenticationJson = Nothing

            Try
                Dim client As New HttpClient
                Dim url As String = GetUri(ApiOperations.TokenAuthentication)

                ' The signature is an HMAC-SHA512 over the UTF-8 bytes of the API key, keyed with
                ' the Base64-decoded secret. It is sent as Base64 alongside the key as
                ' ApiKeyUserId.
                Dim salt As Byte() = Convert.FromBase64String(GardeLinApiKeySecret)
                Dim hmac = New HMACSHA512(salt)
                Dim signature As String = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(GardeLinApiKey)))

                Dim tokenRequest As New TokenRequestJson With {.Signature = signature, .ApiKeyUserId = GardeLinApiKey}
                Dim content As New StringContent(JsonConvert.SerializeObject(tokenRequest), Encoding.UTF8, "application/json")

                ' Plain client with the default timeout and no Basic header, blocking on .Result.
                Dim result As HttpResponseMessage = client.PostAsync(url, content).Result

                If result.IsSuccessStatusCode Then
                    Dim json As String = result.Content.ReadAsStringAsync().Result
                    Dim serializer As New JsonSerializer
                    Dim reader As New StringReader(json)

                    data = CType(serializer.Deserialize(reader, GetType(TokenAuthenticationJson)), TokenAuthenticationJson)
                Else
                    ' A failed status throws with the formatted error text, so no token is stored.
                    Throw New Exception(GetResponseErrorMessage(result))
                End If

                ' Storing on the connection object lets later calls through this helper reuse the
                ' token until it expires.
                GardeLinApiConnection.Token = data.Token
                GardeLinApiConnection.TokenExpiration = data.Expiration

            Catch ex As WebException
                ' Only a connection failure is rewrapped with a clearer message; any other
                ' WebException is rethrown unchanged.
                If ex.Status = WebExceptionStatus.ConnectFailure Then
                    Throw New Exception("Error connecting to GardeLin Web API", ex)
                Else
                    Throw
                End If
            Catch ex As Exception
                Throw
            End Try
        End If

        Return GardeLinApiConnection.Token
    End Function

    Private Function IsTokenExpired(tokenAuthExpiration As Date) As Boolean
        ' Compares against local time with no margin, so a token is reused right up to its
        ' expiration instant.
        Return tokenAuthExpiration < Date.Now
    End Function

    ''' <summary>
    ''' Replaces each "/" with "--", so "A/B/C" becomes "A--B--C"; strings without "/" are returned
    ''' unchanged. A Nothing parameter throws NullReferenceException.
    ''' </summary>
    Friend Function Escape(ByRef parameter As String) As String
        If parameter.Contains("/") Then
            Return String.Join("--", parameter.Split("/"c))
        End If
        Return parameter
    End Function

    ''' <summary>
    ''' Takes JSON the caller has already serialized. Login and client setup run synchronously
    ''' before the first Await, so a token fetch still blocks the calling thread.
    ''' </summary>
    Public Async Function AuthenticatedPostAsync(url As String, json As String) As Task(Of HttpResponseMessage)
        Try
            Dim client As HttpClient = GetLoggedInClient()
            client.Timeout = New TimeSpan(1, 0, 0)
            Dim content As New StringContent(json, Encoding.UTF8, "application/json")
            Return Await client.PostAsync(url, content)   'use await
        Catch ex As Exception
            ' Catches failures from the awaited post as well as from setup, and returns them as a
            ' 400 response.
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = ex.Message.Replace(vbCrLf, "")}
        End Try
    End Function
End Class
