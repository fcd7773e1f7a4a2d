' Fetches every container type from the web API, unfiltered by site, and returns the deserialised
' JSON list.
Imports System.Net.Http

Public Class ContainerTypeHandler
	Public Function GetContainerTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of ContainerTypeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ContainerTypes)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Only a success status is parsed; otherwise errMsg receives the prefixed server error and
		' the caller gets Nothing.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ContainerTypeJson))(response)
		Else
			errMsg = ("Error getting Container Types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
