' Fetches every shipment type from the web API, unfiltered by site, as a deserialised list.
Imports System.Net.Http

Public Class ShipmentTypeHandler
	Public Function GetShipmentTypes(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of ShipmentTypeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.ShipmentTypes)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Failure returns Nothing with a prefixed message in errMsg; exceptions from the call
		' itself reach the caller.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of ShipmentTypeJson))(response)
		Else
			errMsg = ("Error getting Shipment Types: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
