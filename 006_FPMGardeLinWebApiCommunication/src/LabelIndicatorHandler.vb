' Fetches the label indicators for one site from the web API and deserialises them into a list.
Imports System.Net.Http

Public Class LabelIndicatorHandler
	Public Function GetLabelIndicators(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of LabelIndicatorJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.LabelIndicators) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' A failed status sets errMsg with the server's error text and returns Nothing; errors
		' thrown while sending or parsing propagate to the caller.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of LabelIndicatorJson))(response)
		Else
			errMsg = ("Error getting Label Indicators: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
