' Fetches the submission profiles with an authenticated GET and deserialises the response body
' into a sequence.
Imports System.Net.Http
Public Class SubmissionProfileHandler
    Public Function GetSubmissionProfiles(ByVal webApiHelper As WebApiCommunicationHelper,
                                          ByRef errMsg As String) As IEnumerable(Of SubmissionProfileJson)
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.SubmissionProfiles)
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of SubmissionProfileJson))(response)
        Else
            ' On a failed status, errMsg gets the server's error text and Nothing is returned. On
            ' success, errMsg is left as the caller passed it.
            errMsg = "Error getting Submission Profiles: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

End Class
