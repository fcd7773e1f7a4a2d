' Fetches the growing regions for one site and returns the deserialised JSON list, or Nothing on a
' failed status.
Imports System.Net.Http

Public Class GrowingRegionHandler
	Public Function GetGrowingRegions(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of GrowingRegionJson)
		' The URL is the operation URI with siteCode concatenated on the end, exactly as passed.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.GrowingRegions) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of GrowingRegionJson))(response)
		Else
			errMsg = ("Error getting Growing Regions: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
