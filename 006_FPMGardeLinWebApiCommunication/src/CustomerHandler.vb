' Fetches the customers of one site from the web API as a deserialised JSON list.
Imports System.Net.Http

Public Class CustomerHandler
	Public Function GetCustomers(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of CustomerJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Customers) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)
		' Exceptions from sending or parsing are not caught here; only a non-success status is
		' turned into Nothing plus errMsg.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of CustomerJson))(response)
		Else
			errMsg = ("Error getting customers: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
