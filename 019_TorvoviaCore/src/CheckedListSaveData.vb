' Data contract that carries a parent id and the checked and unchecked values of a list.
' IExtensibleDataObject keeps members this contract does not declare, so a serialize round trip
' does not drop them.
Imports System.Runtime.Serialization

<DataContract()>
Public Class CheckedListSaveData
    Implements IExtensibleDataObject
    ''' <summary>
    ''' Holds the unknown members that DataContractSerializer found on read, so they can be written
    ''' back out.
    ''' </summary>
    Private ExtensionDataObjectValue As ExtensionDataObject

    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return ExtensionDataObjectValue
        End Get
        Set(value As ExtensionDataObject)
            ExtensionDataObjectValue = value
        End Set
    End Property

    <DataMember()>
    Public Property ParentId As Integer

    <DataMember()>
    Public Property CheckedValues As Collection

    <DataMember()>
    Public Property UnCheckedValues As Collection
End Class
