' Fetches the full list of shipping companies from the web API and deserialises the JSON response.
Imports System.Net.Http

Public Class ShippingCompanyHandler
	Public Function GetShippingCompanys(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of ShippingCompanyJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ShippingCompanies)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' errMsg is written only when the status is not successful, so a Nothing return is the
		' signal to read it.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ShippingCompanyJson))(response)
		Else
			errMsg = ("Error getting Shipping Companies: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
