' Wraps a cookie-keeping HttpClient that logs in to a MYOB Advanced REST endpoint on construction
' and logs out on Dispose, so one instance is one authenticated session. Routes for each
' ApiOperations value are built once from the base URL and version and looked up through GetUri.
' The Authenticated* methods block on the async HttpClient calls and turn any thrown exception
' into a synthetic 400 response, so callers check status codes instead of catching.
' GetResponseErrorMessage then turns a failed response into readable text.
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class MyobAdvancedRestService
    Implements IDisposable

    ''' <summary>
    ''' Owned by this instance: it is disposed either when login fails in the constructor or in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly _httpClient As HttpClient
    Private ReadOnly _baseUrl As String
    Private ReadOnly _version As String
    ''' <summary>
    ''' Filled once by InitialiseApiRoutes before Login runs, because Login needs the Login route.
    ''' </summary>
    Private _apiFunctionRoutes As Dictionary(Of ApiOperations, String)
    Private _ShowVerboseErrors As Boolean

    Public Enum ApiOperations
        BusinessAccount = 0
        Customers = 1
        Login = 2
        Logout = 3
        SalesInvoice = 4
        Suppliers = 5
        Bill = 6
    End Enum

    ''' <summary>
    ''' Routes must exist before Login is called. If Login throws, the client is disposed and the
    ''' exception is rethrown, so no half-built instance escapes.
    ''' </summary>
    Public Sub New(url As String, username As String, password As String, company As String, branch As String, version As String)
        _baseUrl = url
        _version = version
        InitialiseApiRoutes()

        'This is important because it holds onto the MYOB cookie that is set.
        Dim cookie As HttpClientHandler = New HttpClientHandler()
        cookie.UseCookies = True
        cookie.CookieContainer = New CookieContainer

        ' Every later request goes through this handler, so it carries the session cookie returned
        ' by Login.
        _httpClient = New HttpClient(cookie)

        Try
            Login(username, password, company, branch)
        Catch
            _httpClient.Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Mainly used for API reponse message.
    ''' </summary>
    Public Property ShowVerboseErrors As Boolean
        Get
            Return Me._ShowVerboseErrors
        End Get
        Set(Value As Boolean)
            Me._ShowVerboseErrors = Value
        End Set
    End Property

    ''' <summary>
    ''' This method creates the base address for each function, probbably will have to refactor once I get different versions
    ''' </summary>
    Private Sub InitialiseApiRoutes()
        _apiFunctionRoutes = New Dictionary(Of ApiOperations, String)

        ' Every ApiOperations value gets a route. A value missing from the Select Case would make
        ' GetUri throw KeyNotFoundException. With base URL "B" and version "V", Customers maps to
        ' "B/entity/default/V/Customer", while Login and Logout carry no version.
        For Each oper As ApiOperations In [Enum].GetValues(GetType(ApiOperations))
            Select Case oper
                Case ApiOperations.BusinessAccount
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/default/" & _version & "/BusinessAccount")
                Case ApiOperations.Customers
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/default/" & _version & "/Customer")
                Case ApiOperations.Login
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/auth/login")
                Case ApiOperations.Logout
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/auth/logout")
                Case ApiOperations.SalesInvoice
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/default/" & _version & "/Invoice")
                Case ApiOperations.Suppliers
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/default/" & _version & "/Vendor")
                Case ApiOperations.Bill
                    _apiFunctionRoutes.Add(oper, _baseUrl & "/entity/default/" & _version & "/Bill")
            End Select
        Next

    End Sub

    Private Sub Login(username As String, password As String, company As String, branch As String)
        _httpClient.BaseAddress = New Uri(_baseUrl & "/entity/Default/" & _version & "/")
        _httpClient.DefaultRequestHeaders.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
        Dim serialize As String = JsonConvert.SerializeObject(New MyobAdvancedJson_User With {.name = username, .password = password, .company = company, .branch = branch})
        Dim content As StringContent = New StringContent(serialize, Text.Encoding.UTF8, "application/json")
        'ensure respone is success from getting api
        _httpClient.PostAsync(GetUri(ApiOperations.Login), content).Result.EnsureSuccessStatusCode()
    End Sub

    Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
        Try
            ' Sends an empty body to the logout route. The Finally disposes the client even if the
            ' logout call throws.
            _httpClient.PostAsync(GetUri(ApiOperations.Logout), New ByteArrayContent(New Byte() {})).Wait()
        Finally
            _httpClient.Dispose()
        End Try
    End Sub

    Public Function GetUri(operation As ApiOperations) As String
        Return _apiFunctionRoutes(operation)
    End Function

    ''' <summary>
    ''' A String argument is taken as ready-made JSON and sent unchanged; anything else is
    ''' serialised. Non-success HTTP statuses are returned as-is. Only exceptions, including those
    ''' from blocking on Result, become a BadRequest response whose ReasonPhrase is the exception
    ''' message.
    ''' </summary>
    Public Function AuthenticatedPost(Of T As Class)(url As String, data As T) As HttpResponseMessage
        Dim json As String = Nothing
        Try
            If TypeOf data Is String Then
                json = data.ToString()
            Else
                json = JsonConvert.SerializeObject(data)
            End If
            Dim content As StringContent = New StringContent(json, Text.Encoding.UTF8, "application/json")
            Return _httpClient.PostAsync(url, content).Result
        Catch exc As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = exc.Message}
        End Try
    End Function

    Public Function AuthenticatedPut(Of T As Class)(url As String, data As T) As HttpResponseMessage
        Dim json As String = Nothing
        Try
            json = JsonConvert.SerializeObject(data)
            Dim content As StringContent = New StringContent(json, Text.Encoding.UTF8, "application/json")
            Return _httpClient.PutAsync(url, content).Result
        Catch exc As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = exc.Message}
        End Try
    End Function

    Public Function AuthenticatedDelete(url As String) As HttpResponseMessage
        Try
            Return _httpClient.DeleteAsync(url).Result
        Catch exc As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = exc.Message}
        End Try
    End Function

    Public Function AuthenticatedGet(url As String) As HttpResponseMessage
        Try
            Return _httpClient.GetAsync(url).Result
        Catch exc As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = exc.Message.Replace(vbCrLf, "")}
        End Try
    End Function

    Public Function AuthenticatedPatch(Of T As Class)(url As String, data As T) As HttpResponseMessage
        Dim json As String = Nothing
        Try
            json = JsonConvert.SerializeObject(data)
            Dim content As StringContent = New StringContent(json, Text.Encoding.UTF8, "application/json")
            ' Patch is an HttpClient extension, not one of HttpClient's own methods; it takes a
            ' Uri, so the string is parsed first.
            Return _httpClient.Patch(New Uri(url), content)
        Catch exc As Exception
            Return New HttpResponseMessage(HttpStatusCode.BadRequest) With {.ReasonPhrase = exc.Message}
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string for a success status. For a failure it joins the reason phrase, the
    ''' body's Message and each exception message down the InnerException chain with CRLF. Example,
    ''' not verbose: reason "Bad Request", Message "An error has occurred.", ExceptionMessage "A" +
    ''' CRLF + "B" gives "Bad Request", CRLF, "An error has occurred.", CRLF, "A".
    ''' </summary>
    Public Function GetResponseErrorMessage(result As HttpResponseMessage) As String
        Dim errorMsg As String = ""
        Try
            If Not result.IsSuccessStatusCode Then
                If Not String.IsNullOrEmpty(result.ReasonPhrase) Then
                    errorMsg &= result.ReasonPhrase
                End If

                If Not IsNothing(result.Content) Then
                    ' Reads the body synchronously.
                    Dim response = result.Content.ReadAsStringAsync
                    Dim responseAsChars As Char() = response.Result
                    Dim responseString As String = New [String](responseAsChars)
                    Dim jsonSerialiser As JsonSerializer = New JsonSerializer

                    Try
                        Dim sr As IO.StringReader = New IO.StringReader(responseString)
                        ' If the body is not JSON of this shape, or deserialises to Nothing, the
                        ' inner Catch appends the raw body text instead.
                        Dim errorResponse As ErrorResponseJson = jsonSerialiser.Deserialize(sr, GetType(ErrorResponseJson))

                        errorMsg &= vbCrLf + errorResponse.Message
                        Dim jsonObj As JObject = JsonConvert.DeserializeObject(responseString)

                        Do
                            If errorResponse.ExceptionType IsNot Nothing Then
                                Dim exceptionMessage As String = errorResponse.ExceptionMessage
                                If Not ShowVerboseErrors Then
                                    ' Splitting on the CR and LF characters keeps only the first
                                    ' line of the exception message.
                                    exceptionMessage = exceptionMessage.Split(vbCrLf.ToCharArray).First
                                End If
                                errorMsg &= vbCrLf + exceptionMessage

                                If ShowVerboseErrors Then
                                    errorMsg &= "Stack Trace: " + vbCrLf + errorResponse.StackTrace
                                End If
                            End If

                            errorResponse = errorResponse.InnerException
                        Loop Until errorResponse Is Nothing
                    Catch ex As Exception
                        errorMsg &= vbCrLf + responseString
                    End Try
                End If

                ' Covers a failure with no reason phrase and no content.
                If errorMsg.Length = 0 Then
                    errorMsg = "Unable to determine response error"
                End If
            End If
        Catch ex As Exception
            ' Reached, for example, when result itself is Nothing.
            errorMsg = "Unable to generate response error message: " + ex.Message
        End Try

        Return errorMsg
    End Function

End Class
