' Data contract result of a delete operation: error and warning text fields, plus ExtensionData so
' that unknown members survive serialization.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class DeleteRecordOkResult
    Implements IExtensibleDataObject

	Private ExtensionDataObjectValue As ExtensionDataObject
	Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
		Get
			Return ExtensionDataObjectValue
		End Get
		Set(ByVal value As ExtensionDataObject)
			ExtensionDataObjectValue = value
		End Set
	End Property

	<DataMember()> _
	Public ErrMsg As String
	<DataMember()> _
	Public WarnMsg As String

End Class
