' Fetches the grades for one site from the web API and returns them as a deserialised list.
Imports System.Net.Http

Public Class GradeHandler
	Public Function GetGrades(ByVal webApiHelper As WebApiCommunicationHelper, ByVal siteCode As String, ByRef errMsg As String) As IEnumerable(Of GradeJson)
		Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Grades) & siteCode
		Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(url)

		' Nothing is returned only with errMsg set; on success errMsg keeps the caller's value, so
		' test the return.
		If response.IsSuccessStatusCode Then
			Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of GradeJson))(response)
		Else
			errMsg = ("Error getting Grades: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			Return Nothing
		End If
	End Function
End Class
