' Sends a PATCH synchronously through an HttpClient and turns any exception into a
' ServiceUnavailable response whose reason phrase is the exception message, so callers check the
' status instead of catching.
Option Explicit On 
Option Strict On

Imports System.Net.Http

Public Module HttpClientExtensions

    Public Function Patch(client As HttpClient, requestUri As Uri, iContent As HttpContent) As HttpResponseMessage
        Dim method As New HttpMethod("PATCH")
        Dim request As New HttpRequestMessage(method, requestUri) With {
            .Content = iContent
        }
        Dim response As New HttpResponseMessage()
        Try
            ' Result blocks until the send finishes and wraps failures in an AggregateException,
            ' which the Catch receives.
            response = client.SendAsync(request).Result
        Catch ex As Exception
            response.StatusCode = System.Net.HttpStatusCode.ServiceUnavailable
            ' ReasonPhrase rejects line breaks (e.g. ObjectDisposedException's message has one).
            response.ReasonPhrase = ex.Message.Replace(vbCr, " ").Replace(vbLf, " ")
        End Try

        Return response
    End Function

End Module
