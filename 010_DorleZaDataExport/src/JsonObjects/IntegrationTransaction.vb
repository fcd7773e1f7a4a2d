' Wraps any payload object as a serialised integration transaction whose payload field holds the
' object's JSON as a string, so the payload is encoded twice in the output.
Option Strict On
Option Explicit On

Imports Newtonsoft.Json

Namespace JsonObjects
Public Class IntegrationTransaction

    Public Property type As String
    Public Property payload As String
    Public Property reference As String

    Public Shared Function CreateSerializedTransaction(type As String, payload As Object, Optional reference As String = Nothing) As String
        ' Only Nothing triggers the local-time default; an empty string is kept as given.
        If reference Is Nothing Then
            reference = Date.Now.ToString("yyyy MM dd HH:mm:ss")
        End If
        Dim serializedPayload = JsonConvert.SerializeObject(payload)
        Dim transaction = New IntegrationTransaction() With {
            .type = type,
            .payload = serializedPayload,
            .reference = reference
        }

        Return JsonConvert.SerializeObject(transaction, Formatting.Indented)
    End Function
End Class
End Namespace
