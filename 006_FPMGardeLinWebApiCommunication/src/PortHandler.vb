' Fetches the full port list from the web API and deserialises it into a list.
Imports System.Net.Http

Public Class PortHandler
	Public Function GetPorts(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of PortJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Ports)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' A failed status sets errMsg with a prefixed reason and returns Nothing; success leaves
		' errMsg untouched.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PortJson))(response)
		Else
			errMsg = ("Error getting Ports: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
