''' <summary>
''' Serializable header for one transaction, recording when it happened, its type, the user and PC
''' involved, a version string and a free-text comment; MobilePackEnquiryModel holds a list of
''' these.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class DalladexTransactionHeader

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer

	<Runtime.Serialization.DataMember()> _
	Public Property TransactionDate As Date

	<Runtime.Serialization.DataMember()> _
	Public Property Type As String

	<Runtime.Serialization.DataMember()> _
	Public Property User As String

	<Runtime.Serialization.DataMember()> _
	Public Property PC As String

	<Runtime.Serialization.DataMember()> _
	Public Property Version As String

	<Runtime.Serialization.DataMember()> _
	Public Property Comment As String

End Class
