' Fetches the products of one site from the web API and deserialises the JSON list.
Imports System.Net.Http

Public Class ProductHandler
	Public Function GetProducts(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Products) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Errors thrown while sending or parsing propagate; only a non-success status is reported
		' through errMsg and a Nothing return.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductJson))(response)
		Else
			errMsg = ("Error getting Products: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
