' Reads, creates, updates and deletes web API requests for a site through the shared communication
' helper. Every call targets the one WebApiRequest operation URI, with the site code and, where
' needed, a reference appended. Reads return deserialised JSON, and on failure they report through
' errMsg and return Nothing. Writes return a method result, whose failed form carries the server's
' error text. The simpler SendRequest overloads fill in a new request and delegate to the one that
' posts, and UpdateRequests calls UpdateRequest once per reference.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Imports Torvovia
Imports Torvovia.Interfaces
Public Class WebApiRequestHandler
#Region " SOH Request"
    Public Class WebApiRequestQuery
        Public Property Type As RequestType
        Public Property Status As RequestStatus
        Public Property FromDate As DateTime
        Public Property EndDate As DateTime
        ''' <summary>
        ''' Returns Object because no type is declared, so callers convert it with CStr. Each
        ''' criterion is added only when set. For example, Type 2 with the other fields at their
        ''' defaults gives "?type=2", and nothing set gives an empty string, so the plain site URI
        ''' is used.
        ''' </summary>
        Public Function GetQuery()
            Dim params = New List(Of String)
            ' An enum value of zero means no filter on that field.
            If Me.Type > 0 Then params.Add(String.Format("type={0}", CInt(Me.Type)))
            If Me.Status > 0 Then params.Add(String.Format("status={0}", CInt(Me.Status)))
            ' A date joins the query only if it is earlier than Constants.EmptyDateValue. The
            ' slashes in the format follow the current culture's date separator.
            If Me.FromDate < Constants.EmptyDateValue Then params.Add(String.Format("fromDate={0}", Me.FromDate.ToString("yyyy/MM/dd HH:mm:ss")))
            If Me.EndDate < Constants.EmptyDateValue Then params.Add(String.Format("endDate={0}", Me.EndDate.ToString("yyyy/MM/dd HH:mm:ss")))
            If params.Count > 0 Then
                Return "?" & String.Join("&", params)
            End If
            Return String.Empty
        End Function
    End Class

    Public Shared Function GetWebApiRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                            ByVal siteCode As String,
                                            ByVal reference As String,
                                            ByRef errMsg As String) As WebApiRequestJson
        ' The URI is the operation URI, then the site code, a slash and the reference, which
        ' addresses a single request.
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) & siteCode & "/" & reference
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        ' errMsg is written only on failure, so a successful call leaves the caller's value in
        ' place.
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of WebApiRequestJson)(response)
        Else
            errMsg = "Error getting Web Api Requests: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

    Public Shared Function GetWebApiRequests(ByVal webApiHelper As WebApiCommunicationHelper,
                                             ByVal siteCode As String,
                                             ByRef errMsg As String) As IEnumerable(Of WebApiRequestJson)
        ' Without a reference, the URI addresses every request of the site.
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) &
                  siteCode
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of WebApiRequestJson))(response)
        Else
            errMsg = "Error getting Web Api Requests: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

    Public Shared Function GetWebApiRequestsByFilter(ByVal webApiHelper As WebApiCommunicationHelper,
                                                     ByVal siteCode As String,
                                                     ByVal args As WebApiRequestQuery,
                                                     ByRef errMsg As String) As IEnumerable(Of WebApiRequestJson)
        Dim query As String = CStr(args.GetQuery)
        ' The query, which may be empty, goes directly after the site code. With no criteria set,
        ' this call is the same as GetWebApiRequests.
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) &
                  siteCode &
                  query
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of WebApiRequestJson))(response)
        Else
            errMsg = "Error getting Web Api Requests: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

    Public Shared Function SendRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                        ByVal siteCode As String,
                                        ByVal sohRequest As WebApiRequestJson) As IMethodResult
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) &
                  siteCode
        ' Posts the given request as the body. Success depends only on the status code, and the
        ' response body is not read.
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedPost(Of WebApiRequestJson)(uri, sohRequest)
        If response.IsSuccessStatusCode Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Failed,
                                         "Error sending Web Api Request: " +
                                         WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If
    End Function

    Public Shared Function SendRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                       ByVal requestType As RequestType,
                                       ByVal requestStatus As RequestStatus,
                                       ByVal siteCode As String,
                                       ByVal reference As String,
                                       ByVal transferData As PalletTransferJson) As IMethodResult
        ' The received and sent dates both take the current time. The downloaded date starts at
        ' Constants.EmptyDateValue until an update with the Downloaded status sets it.
        Dim newRequest = New WebApiRequestJson With {
            .ReceivedDate = DateTime.Now,
            .SentDate = DateTime.Now,
            .DownloadedDate = Constants.EmptyDateValue,
            .Reference = reference,
            .Type = requestType,
            .Status = requestStatus,
            .Site = New SiteJson With {
                .Code = siteCode
            },
            .PalletTransfer = transferData
        }
        Return SendRequest(webApiHelper,
                           siteCode,
                           newRequest)
    End Function

    Public Shared Function SendRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                       ByVal requestType As RequestType,
                                       ByVal siteCode As String,
                                       ByVal reference As String) As IMethodResult
        ' Passing Nothing for the status gives the enum's default value, zero, and no pallet
        ' transfer is attached.
        Return SendRequest(webApiHelper,
                           requestType,
                           Nothing,
                           siteCode,
                           reference,
                           Nothing)
    End Function


    Public Shared Function UpdateRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                         ByVal siteCode As String,
                                         ByVal request As WebApiRequestJson) As IMethodResult
        ' The PATCH body is the whole request object, sent to the URI of the request's own
        ' reference, so Reference must be set.
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) &
                  siteCode & "/" & request.Reference
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedPatch(Of WebApiRequestJson)(uri, request)
        If response.IsSuccessStatusCode Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Failed,
                                         "Error sending Web Api Request: " +
                                         WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If
    End Function

    Public Shared Function UpdateRequests(ByVal webApiHelper As WebApiCommunicationHelper,
                                          ByVal siteCode As String,
                                          ByVal references As IEnumerable(Of String),
                                          ByVal requestStatus As RequestStatus) As IMethodResult
        ' Starts as Successful, so an empty reference list returns success without making any
        ' call.
        Dim result As IMethodResult = New Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        For Each reference In references
            ' Each update carries only the status, the reference and, for two statuses, one date.
            ' All other fields keep their defaults in the body.
            Dim request = New WebApiRequestJson With {
                               .Status = requestStatus,
                               .Reference = reference
                            }
            ' Downloaded stamps the downloaded date and ReceivedFromSite stamps the received date,
            ' both with the local current time. Other statuses stamp no date.
            If requestStatus = RequestStatus.Downloaded Then
                request.DownloadedDate = DateTime.Now
            ElseIf requestStatus = RequestStatus.ReceivedFromSite Then
                request.ReceivedDate = DateTime.Now
            End If
            result = UpdateRequest(webApiHelper,
                                   siteCode,
                                   request)
            ' Stops at the first failure and returns it. References already updated stay updated,
            ' and later ones are not tried.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        Next
        Return result
    End Function

    Public Shared Function DeleteWebApiRequest(ByVal webApiHelper As WebApiCommunicationHelper,
                                               ByVal siteCode As String,
                                               ByVal reference As String) As IMethodResult
        ' Deletes the single request at this site code and reference, with success judged by the
        ' status code alone.
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.WebApiRequest) &
                  siteCode & "/" & reference
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedDelete(uri)
        If response.IsSuccessStatusCode Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Failed,
                                         "Error getting Web Api Requests: " + WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If
    End Function
#End Region

End Class
