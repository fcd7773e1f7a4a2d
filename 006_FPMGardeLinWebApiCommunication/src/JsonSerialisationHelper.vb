' Turns an HTTP response body into a typed object with Newtonsoft.Json. The body is read by
' blocking on ReadAsStringAsync, and the whole text is deserialised into T.
Imports System.IO
Imports System.Net.Http
Imports Newtonsoft.Json
Public Class JsonSerialisationHelper

    ''' <summary>
    ''' The untyped Deserialize result is converted to T on return. Default serializer settings
    ''' apply.
    ''' </summary>
    Public Shared Function GetJsonObject(Of T As Class)(result As HttpResponseMessage) As T
        Dim responseString As String = result.Content.ReadAsStringAsync().Result
        Dim jsonSerializer As New JsonSerializer
        Dim jsonTextReader = New StringReader(responseString)
        Return jsonSerializer.Deserialize(jsonTextReader, GetType(T))
    End Function

    ''' <summary>
    ''' With NullValueHandling.Ignore, JSON nulls leave properties at their defaults. With
    ''' MissingMemberHandling.Ignore, unknown JSON members are skipped.
    ''' </summary>
    Public Shared Function GetJsonObjectIgnoreNullValues(Of T As Class)(result As HttpResponseMessage) As T
        Dim responseString As String = result.Content.ReadAsStringAsync().Result
        Dim settings As New JsonSerializerSettings()
        settings.NullValueHandling = NullValueHandling.Ignore
        settings.MissingMemberHandling = MissingMemberHandling.Ignore
        Return JsonConvert.DeserializeObject(Of T)(responseString, settings)
    End Function
End Class
