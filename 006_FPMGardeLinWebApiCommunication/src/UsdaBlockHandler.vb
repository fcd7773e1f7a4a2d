' Fetches the USDA blocks with an authenticated GET and deserialises them. No site code is sent.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Public Class UsdaBlockHandler
    Public Function GetUsdaBlocks(ByVal webApiHelper As WebApiCommunicationHelper,
                                  ByRef errMsg As String) As IEnumerable(Of UsdaBlockJson)
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.UsdaBlocks)
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of UsdaBlockJson))(response)
        Else
            ' A failed status gives Nothing and an error message in errMsg. On success, errMsg is
            ' left untouched.
            errMsg = "Error getting Usda Blocks: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

End Class
