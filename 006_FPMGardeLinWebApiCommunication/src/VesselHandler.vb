' Fetches the full vessel list from the web API and returns it deserialised.
Imports System.Net.Http

Public Class VesselHandler
	Public Function GetVessels(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of VesselJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Vessels)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Failure sets errMsg with the server's error text and returns Nothing; exceptions from
		' the request are not caught.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of VesselJson))(response)
		Else
			errMsg = ("Error getting Vessels: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
