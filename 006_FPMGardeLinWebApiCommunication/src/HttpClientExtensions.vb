Imports System.Runtime.CompilerServices
Imports System.Net.Http

Module HttpClientExtensions
    <Extension()>
    Public Function Patch(ByVal client As HttpClient,
                          ByVal requestUri As Uri,
                          ByVal iContent As HttpContent) As HttpResponseMessage
        Dim method = New HttpMethod("PATCH")
        Dim request = New HttpRequestMessage(method, requestUri) With {
            .Content = iContent
        }
        Dim response = New HttpResponseMessage
        Try
            ' This blocks on the async send. If the send throws, the exception is passed on
            ' to the caller.
            response = client.SendAsync(request).Result
        Catch ex As Exception
            Throw
        End Try
        Return response
    End Function
End Module
