' Fetches the full list of pallet indicators from the web API and deserialises the JSON response.
Imports System.Net.Http

Public Class PalletIndicatorHandler
	Public Function GetPalletIndicators(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of PalletIndicatorJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PalletIndicators)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' errMsg changes only on failure, so callers should check the returned value for Nothing
		' to detect an error.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PalletIndicatorJson))(response)
		Else
			errMsg = ("Error getting pallet indicators: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
