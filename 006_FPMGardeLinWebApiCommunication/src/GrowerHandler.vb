' Fetches the growers of one site and deserialises the JSON list; a failed status gives Nothing
' and errMsg.
Imports System.Net.Http

Public Class GrowerHandler
	Public Function GetGrowers(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of GrowerJson)
		' siteCode goes directly after the operation URI, with no separator added in this method.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Growers) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of GrowerJson))(response)
		Else
			errMsg = ("Error getting Growers: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
