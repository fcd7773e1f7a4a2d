' Fetches the product classes of one site and deserialises them; a failed status returns Nothing
' with the reason in errMsg.
Imports System.Net.Http

Public Class ProductClassHandler
	Public Function GetProductClasses(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductClassJson)
		' The site code is concatenated onto the operation URI exactly as passed.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ProductClasses) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductClassJson))(response)
		Else
			errMsg = ("Error getting Product Classes: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
