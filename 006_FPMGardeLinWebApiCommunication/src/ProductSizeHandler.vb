' Fetches the product sizes for one site and returns the deserialised list, or Nothing when the
' status is not successful.
Imports System.Net.Http

Public Class ProductSizeHandler
	Public Function GetProductSizes(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductSizeJson)
		' siteCode is concatenated directly onto the operation URI, with no separator added here.
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ProductSizes) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductSizeJson))(response)
		Else
			errMsg = ("Error getting Product Sizes: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
