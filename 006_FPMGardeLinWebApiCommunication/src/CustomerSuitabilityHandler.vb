' Fetches every customer suitability from the web API with no site parameter and deserialises the
' JSON list.
Imports System.Net.Http

Public Class CustomerSuitabilityHandler
	Public Function GetCustomerSuitabilitys(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of CustomerSuitabilityJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.CustomerSuitabilities)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' On a non-success status the server's error text is prefixed into errMsg and Nothing is
		' returned; errMsg is untouched on success.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of CustomerSuitabilityJson))(response)
		Else
			errMsg = ("Error getting Customer Suitabilities: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
