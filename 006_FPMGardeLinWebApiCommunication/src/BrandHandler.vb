' Fetches the brand list for one site as JSON; a failed HTTP status yields Nothing and a message
' in errMsg.
Imports System.Net.Http

Public Class BrandHandler
	Public Function GetBrands(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of BrandJson)
		' The site code is appended straight after the operation URI, with no separator added
		' here.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Brands) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(String.Format(url))

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of BrandJson))(response)
		Else
			errMsg = ("Error getting brands: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
