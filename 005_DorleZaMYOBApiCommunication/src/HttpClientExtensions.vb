Imports System.Net.Http

Module HttpClientExtensions
    <System.Runtime.CompilerServices.Extension> _
    Public Function Patch(ByVal client As HttpClient, ByVal requestUri As Uri, ByVal iContent As HttpContent) As HttpResponseMessage
        Dim method = New HttpMethod("PATCH")
        Dim request = New HttpRequestMessage(method, requestUri) With {
            .Content = iContent
        }

        Dim response = New HttpResponseMessage()

        Try
            ' This blocks on the async send. If the send throws, the exception is passed on
            ' to the caller instead of returning the blank response created above.
            response = client.SendAsync(request).Result
        Catch ex As Exception
            Throw
        End Try

        Return response

    End Function

End Module
