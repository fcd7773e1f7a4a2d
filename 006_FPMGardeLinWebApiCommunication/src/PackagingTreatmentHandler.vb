' Fetches every packaging treatment from the web API, with no site parameter, and returns the
' deserialised list.
Imports System.Net.Http

Public Class PackagingTreatmentHandler
	Public Function GetPackagingTreatments(ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As IEnumerable(Of PackagingTreatmentJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PackagingTreatments)
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Only a success status is parsed; otherwise the prefixed server error goes to errMsg and
		' Nothing is returned.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of PackagingTreatmentJson))(response)
		Else
			errMsg = ("Error getting Packaging Treatments: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
