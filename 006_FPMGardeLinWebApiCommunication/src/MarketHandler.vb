' Fetches the full market list from the web API, without a site filter, as deserialised JSON.
Imports System.Net.Http

Public Class MarketHandler
	Public Function GetMarkets(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of MarketJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Markets)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Failure returns Nothing and a prefixed message in errMsg; success leaves errMsg as
		' passed in.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of MarketJson))(response)
		Else
			errMsg = ("Error getting Markets: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
