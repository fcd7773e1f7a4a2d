' Reads an HTTP response body synchronously by blocking on the read task, then deserializes it
' into the requested type T with a default Json.NET serializer.
Imports System.IO
Imports System.Net.Http
Imports Newtonsoft.Json

Public Class JsonSerialisationHelper

    Public Shared Function GetJsonObject(Of T As Class)(result As HttpResponseMessage) As T
        Dim task = result.Content.ReadAsStringAsync()

        Dim jsonString = task.Result

        Dim jss = New JsonSerializer()
        Dim textReader = New StringReader(jsonString)

        Return jss.Deserialize(textReader, GetType(T))
    End Function


End Class
