' Posts stock-on-hand data for sites to the web API and reports the outcome as a method result
' rather than through errMsg.
Imports System.Net.Http
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SohPalletHandler
	Public Function ExportSohPallets(ByVal exportData As IEnumerable(Of SiteSohJson), ByVal webApiHelper As WebApiCommunicationHelper) As IMethodResult
		Dim result As IMethodResult

		Try
			Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.SohPallets)
			Dim response As HttpResponseMessage = webApiHelper.AuthenticatedPost(Of IEnumerable(Of SiteSohJson))(url, exportData)

			' A failed status is thrown to the Catch, so it and any exception from the post all
			' become FailedDoNotRetry carrying the message.
			If Not response.IsSuccessStatusCode Then
				Throw New Exception("Error exporting stock on hand: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			End If

			result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception
			result = New MethodResult(IMethodResult.MethodResultStatus.FailedDoNotRetry, ex.Message)
		End Try

		Return result
	End Function
End Class
