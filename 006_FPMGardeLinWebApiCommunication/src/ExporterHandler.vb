' Fetches the exporters of one site and deserialises the JSON list, reporting a failed status
' through errMsg.
Imports System.Net.Http

Public Class ExporterHandler
	Public Function GetExporters(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ExporterJson)
		' The site code forms the tail of the URL, with nothing between it and the operation URI.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Exporters) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ExporterJson))(response)
		Else
			errMsg = ("Error getting Exporters: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
