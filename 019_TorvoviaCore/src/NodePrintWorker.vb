Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports Newtonsoft.Json
Imports Torvovia.Interfaces

''' <summary>
''' Client of the cloud print service (PrintNode) at AppRegistry.NodePrintApiUrl. Requests use basic
''' authentication with an API key as user name: print jobs go with the site's key (NodePrintApiKey), key
''' management with the master key (NodePrintMasterApiKey) acting for the child account named by e-mail.
''' </summary>
Public Class NodePrintWorker
    Private Const CHILD_ACCOUNT_HEADER As String = "X-Child-Account-By-Email"
    Private ReadOnly mAppRegistry As AppRegistry

    Public Sub New(ByVal sysArgs As ISystemArguments)
        mAppRegistry = New AppRegistry(sysArgs)
    End Sub

    ''' <summary>
    ''' The child account's API keys of that description (none when the account has no such key).
    ''' </summary>
    Public Function GetChildApiKeys(ByVal email As String, ByVal keyDescription As String, ByRef errString As String) As IEnumerable(Of String)
        Dim keys As New List(Of String)
        Using response As HttpResponseMessage = Send(HttpMethod.Get, ApiKeyPath(keyDescription), mAppRegistry.NodePrintMasterApiKey, email, Nothing, errString)
            If response Is Nothing OrElse response.StatusCode = Net.HttpStatusCode.NotFound Then Return keys
            Dim body As String = response.Content.ReadAsStringAsync.Result
            If Not response.IsSuccessStatusCode Then
                errString = ErrorText(response, body)
            ElseIf Not String.IsNullOrEmpty(body) AndAlso body <> "null" Then
                keys.Add(JsonConvert.DeserializeObject(Of String)(body))
            End If
        End Using
        Return keys
    End Function

    ''' <summary>
    ''' Creates an API key of that description on the child account and returns it (empty with errString set on failure).
    ''' </summary>
    Public Function CreateChildApiKey(ByVal email As String, ByVal keyDescription As String, ByRef errString As String) As String
        Using response As HttpResponseMessage = Send(HttpMethod.Post, ApiKeyPath(keyDescription), mAppRegistry.NodePrintMasterApiKey, email, Nothing, errString)
            If response Is Nothing Then Return String.Empty
            Dim body As String = response.Content.ReadAsStringAsync.Result
            If response.IsSuccessStatusCode Then Return JsonConvert.DeserializeObject(Of String)(body)
            errString = ErrorText(response, body)
            Return String.Empty
        End Using
    End Function

    ''' <summary>
    ''' Sends the PDF in the stream (all of it, whatever its position) to the cloud printer as a print job.
    ''' </summary>
    Public Function SendPrintJob(ByVal stream As Stream, ByVal printerId As Integer, ByVal title As String, ByVal source As String) As IMethodResult
        Dim content As Byte()
        If TypeOf stream Is MemoryStream Then
            content = DirectCast(stream, MemoryStream).ToArray
        Else
            stream.Position = 0
            Using ms As New MemoryStream
                stream.CopyTo(ms)
                content = ms.ToArray
            End Using
        End If
        Dim job As String = JsonConvert.SerializeObject(New With {printerId, title, .contentType = "pdf_base64", .content = Convert.ToBase64String(content), source})
        Dim errString As String = String.Empty
        Using response As HttpResponseMessage = Send(HttpMethod.Post, "printjobs", mAppRegistry.NodePrintApiKey, Nothing, job, errString)
            If response Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, errString)
            Dim body As String = response.Content.ReadAsStringAsync.Result
            If response.IsSuccessStatusCode Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ErrorText(response, body))
        End Using
    End Function

    Private Shared Function ApiKeyPath(ByVal keyDescription As String) As String
        Return "account/apikey/" & Uri.EscapeDataString(keyDescription)
    End Function

    ''' <summary>
    ''' Sends the request and waits for the answer; Nothing (with errString set) when the service cannot be reached.
    ''' </summary>
    Private Function Send(ByVal method As HttpMethod, ByVal path As String, ByVal apiKey As String, ByVal childEmail As String, ByVal json As String, ByRef errString As String) As HttpResponseMessage
        Try
            Using client As New HttpClient
                Dim request As New HttpRequestMessage(method, mAppRegistry.NodePrintApiUrl.TrimEnd("/"c) & "/" & path)
                request.Headers.Authorization = New AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes(apiKey & ":")))
                If Not String.IsNullOrEmpty(childEmail) Then request.Headers.Add(CHILD_ACCOUNT_HEADER, childEmail)
                If json IsNot Nothing Then request.Content = New StringContent(json, Encoding.UTF8, "application/json")
                Return client.SendAsync(request).Result
            End Using
        Catch ex As Exception
            errString = "Unable to reach the cloud print service: " & If(ex.InnerException, ex).Message
            Return Nothing
        End Try
    End Function

    Private Shared Function ErrorText(ByVal response As HttpResponseMessage, ByVal body As String) As String
        Return $"Cloud print service error {CInt(response.StatusCode)} ({response.ReasonPhrase}): {body}"
    End Function
End Class
