' Fetches the product groups for one site from the web API as a deserialised list.
Imports System.Net.Http

Public Class ProductGroupHandler
	Public Function GetProductGroups(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductGroupJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ProductGroups) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' On failure errMsg receives the prefixed server error and Nothing is returned; on success
		' errMsg is not touched.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductGroupJson))(response)
		Else
			errMsg = ("Error getting Product Groups: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
