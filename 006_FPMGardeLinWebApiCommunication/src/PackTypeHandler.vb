' Fetches the pack types of one site from the web API and deserialises the JSON list.
Imports System.Net.Http

Public Class PackTypeHandler
	Public Function GetPackTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of PackTypeJson)
		' siteCode is joined directly to the operation URI; a failed status later yields Nothing
		' and a message in errMsg.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PackTypes) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PackTypeJson))(response)
		Else
			errMsg = ("Error getting PackTypes: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
