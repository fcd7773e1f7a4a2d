Imports System.Net.Http
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DispatchHandler
	''' <summary>
	''' Posts the dispatches in one call. Every failure, including a bad status, yields
	''' FailedDoNotRetry with the message.
	''' </summary>
	Public Shared Function ExportDispatches(ByVal exportData As IEnumerable(Of DispatchJson), ByVal webApiHelper As WebApiCommunicationHelper) As IMethodResult
		Try
			Dim url As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Dispatches)
			Dim response As HttpResponseMessage = webApiHelper.AuthenticatedPost(Of IEnumerable(Of DispatchJson))(url, exportData)

			If Not response.IsSuccessStatusCode Then
				Throw New Exception("Error exporting dispatches: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.FailedDoNotRetry, ex.Message)
		End Try
	End Function
End Class
