' Fetches all sales invoice file product mappings from the web API, with no site parameter, and
' deserialises them into a list.
Imports System.Net.Http

Public Class SalesInvoiceFileProductMappingHandler
	Public Function GetSalesInvoiceFileProductMappings(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of SalesInvoiceFileProductMappingJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.SalesInvoiceFileProductMappings)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Only a success status is parsed; otherwise the server's error text, prefixed, is placed
		' in errMsg and Nothing is returned.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of SalesInvoiceFileProductMappingJson))(response)
		Else
			errMsg = ("Error getting sales invoice file product mappings: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
