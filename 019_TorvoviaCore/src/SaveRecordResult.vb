' The result of a save, sent as a data contract: an error message, the new record's id and a
' concurrency timestamp. ExtensionData keeps any unknown members through a round trip.
Imports System.Runtime.Serialization

<DataContract()>
Public Class SaveRecordResult
    Implements IExtensibleDataObject
    Public Property ExtensionData As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData

    ''' <summary>
    ''' ErrMsg starts as an empty string, not Nothing.
    ''' </summary>
    Public Sub New()
        ErrMsg = ""
    End Sub

    <DataMember()> _
    Public Property ErrMsg As String

    <DataMember()> _
    Public Property [NewId] As Object

    <DataMember()> _
    Public Property ConcurTimeStamp As Byte()

End Class
