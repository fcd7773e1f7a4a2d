' Fetches the pallet types of one site from the web API and returns them deserialised, or Nothing
' on failure.
Imports System.Net.Http

Public Class PalletTypeHandler
	Public Function GetPalletTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of PalletTypeJson)
		' The URL is the operation URI followed directly by siteCode, with no separator added in
		' this method.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PalletTypes) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PalletTypeJson))(response)
		Else
			errMsg = ("Error getting Pallet Types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
