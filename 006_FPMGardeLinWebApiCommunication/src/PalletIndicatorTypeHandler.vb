' Fetches every pallet indicator type from the web API, unfiltered by site, as a deserialised
' list.
Imports System.Net.Http

Public Class PalletIndicatorTypeHandler
	Public Function GetPalletIndicatorTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of PalletIndicatorTypeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PalletIndicatorTypes)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Non-success statuses become Nothing plus errMsg; exceptions raised by the request or the
		' deserialisation are not caught here.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PalletIndicatorTypeJson))(response)
		Else
			errMsg = ("Error getting pallet indicator types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
