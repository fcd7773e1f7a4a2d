' Fetches the customer groups of one site and deserialises them; a failed call returns Nothing
' with the reason in errMsg.
Imports System.Net.Http

Public Class CustomerGroupHandler
	Public Function GetCustomerGroups(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of CustomerGroupJson)
		' siteCode is concatenated directly onto the end of the operation URI.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.CustomerGroups) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of CustomerGroupJson))(response)
		Else
			errMsg = ("Error getting CustomerGroups: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
