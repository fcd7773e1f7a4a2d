' Fetches the product-to-pallet-type records for one site from the web API and deserialises them
' into a list.
Imports System.Net.Http

Public Class ProductToPalletTypeHandler
	Public Function GetProductToPalletTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of ProductToPalletTypeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ProductToPalletTypes) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' A non-success status gives Nothing and a prefixed errMsg; errMsg keeps the caller's
		' value on success, so test the return instead.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ProductToPalletTypeJson))(response)
		Else
			errMsg = ("Error getting Product To Pallet Types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
