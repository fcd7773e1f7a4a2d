' Posts pack summary export data to the web API and returns the server's reply deserialised as the
' same type.
Imports System.Net.Http
Imports DorleZa.BusinessObjects

Public Class PackSummaryHandler

	Public Function ExportPackSummaries(ByVal exportData As PackSummaryExportDataJson, ByVal webApiHelper As WebApiCommunicationHelper, ByRef errMsg As String) As PackSummaryExportDataJson
		Try
			Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.PackSummaries)
			Dim response As HttpResponseMessage = webApiHelper.AuthenticatedPost(Of PackSummaryExportDataJson)(url, exportData)

			' Throwing here routes a failed status into the Catch below, so status, network and
			' parsing errors all end as Nothing plus errMsg.
			If Not response.IsSuccessStatusCode Then
				Throw New Exception("Error exporting pack summaries: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			End If

			Return JsonSerialisationHelper.GetJsonObject(Of PackSummaryExportDataJson)(response)
		Catch ex As Exception
			errMsg = ex.Message
			Return Nothing
		End Try
	End Function
End Class
