Imports System.Net.Http
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Base of the handlers that pass their log messages and progress to the delegates a caller
''' hands in. Either delegate may be Nothing, and then that kind of report is dropped.
''' </summary>
Public MustInherit Class BaseApiHandler
    Implements IApiHandler

    Public Property OnMessageReceived As IApiHandler.OnMessageReceivedDelegate Implements IApiHandler.OnMessageReceived
    Public Property OnProgressChanged As IApiHandler.OnProgressChangedDelegate Implements IApiHandler.OnProgressChanged

    Public Sub New(ByVal onMessageReceived As IApiHandler.OnMessageReceivedDelegate, ByVal onProgressChanged As IApiHandler.OnProgressChangedDelegate)
        Me.OnMessageReceived = onMessageReceived
        Me.OnProgressChanged = onProgressChanged
    End Sub

    Public Sub WriteToLog(ByVal message As String) Implements IApiHandler.WriteToLog
        If Me.OnMessageReceived IsNot Nothing Then Me.OnMessageReceived.Invoke(message)
    End Sub

    Public Sub ReportProgress(ByVal percentage As Decimal, ByVal message As String) Implements IApiHandler.ReportProgress
        If Me.OnProgressChanged IsNot Nothing Then Me.OnProgressChanged.Invoke(percentage, message)
    End Sub

    ''' <summary>
    ''' A failed status becomes an Exception result carrying the service's error text. A
    ''' successful answer is the service's MethodResult in JSON; an empty body counts as success.
    ''' </summary>
    Protected Function ProcessApiResult(ByVal response As HttpResponseMessage) As IMethodResult
        If Not response.IsSuccessStatusCode Then
            Return New MethodResult(New ApplicationException(WebApiCommunicationHelper.GetResponseErrorMessage(response)))
        End If
        Dim resultJson As MethodResultJson = JsonSerialisationHelper.GetJsonObject(Of MethodResultJson)(response)
        If resultJson Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Return resultJson.ToMethodResult
    End Function

End Class
