' Fetches the growing methods of one site from the web API and deserialises the JSON response into
' a list.
Imports System.Net.Http

Public Class GrowingMethodHandler
	Public Function GetGrowingMethods(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of GrowingMethodJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.GrowingMethods) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Any non-success status, including authorisation failures, leads to Nothing with the
		' server's error text in errMsg.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of GrowingMethodJson))(response)
		Else
			errMsg = ("Error getting Growing Methods: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
