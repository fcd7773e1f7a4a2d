' Fetches the production areas of one site from the web API and deserialises the JSON response.
Imports System.Net.Http

Public Class ProductionAreaHandler
	Public Function GetProductionAreas(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductionAreaJson)
		' The operation URI is followed directly by siteCode; a failed status later sets errMsg
		' and returns Nothing.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ProductionAreas) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductionAreaJson))(response)
		Else
			errMsg = ("Error getting Production Areas: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
