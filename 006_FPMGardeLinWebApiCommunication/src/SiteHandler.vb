' Fetches site records for the given site code from the web API as a deserialised list.
Imports System.Net.Http

Public Class SiteHandler
		Public Function GetSites(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of SiteJson)
		' siteCode is appended directly to the operation URI; a failed status yields Nothing and
		' errMsg.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Sites) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of SiteJson))(response)
		Else
			errMsg = ("Error getting sites: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
