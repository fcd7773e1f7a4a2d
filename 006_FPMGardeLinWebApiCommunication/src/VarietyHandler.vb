' Fetches one site's varieties with an authenticated GET, with the site code concatenated directly
' onto the operation's URI string.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Public Class VarietyHandler
    Public Function GetVarietys(ByVal webApiHelper As WebApiCommunicationHelper,
                                ByVal siteCode As String,
                                ByRef errMsg As String) As IEnumerable(Of VarietyJson)
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Varietys) &
                  siteCode

        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of VarietyJson))(response)
        Else
            ' A failed status gives Nothing plus the error text in errMsg. A successful call
            ' leaves errMsg as the caller passed it.
            errMsg = "Error getting varieties: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

End Class
