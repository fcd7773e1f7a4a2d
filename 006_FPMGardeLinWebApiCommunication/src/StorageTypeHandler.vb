' Fetches every storage type from the web API, with no site filter, and deserialises the JSON
' list.
Imports System.Net.Http

Public Class StorageTypeHandler
	Public Function GetStorageTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of StorageTypeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.StorageTypes)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' A non-success status yields Nothing and a prefixed reason in errMsg; errMsg is left
		' alone on success.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of StorageTypeJson))(response)
		Else
			errMsg = ("Error getting Storage Types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
