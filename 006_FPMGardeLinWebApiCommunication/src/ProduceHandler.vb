' Fetches the produce records for one site from the web API and deserialises the JSON list.
Imports System.Net.Http

Public Class ProduceHandler
	Public Function GetProduces(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProduceJson)
		' siteCode is appended straight onto the operation URI; a failed status later yields
		' Nothing plus errMsg.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Produces) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProduceJson))(response)
		Else
			errMsg = ("Error getting Produces: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
