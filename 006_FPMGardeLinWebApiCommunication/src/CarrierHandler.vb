' Fetches the full carrier list from the web API, with no site filter, and deserialises the JSON
' response.
Imports System.Net.Http

Public Class CarrierHandler
	Public Function GetCarriers(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of CarrierJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Carriers)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' On failure errMsg gets a prefixed message and Nothing is returned; on success errMsg is
		' left untouched.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of CarrierJson))(response)
		Else
			errMsg = ("Error getting Carriers: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
