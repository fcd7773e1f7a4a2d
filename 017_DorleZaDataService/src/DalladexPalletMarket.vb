''' <summary>
''' Serializable lookup entry: an integer Id with a market code and its description.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class DalladexPalletMarket

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer

	<Runtime.Serialization.DataMember()> _
	Public Property Code As String

	<Runtime.Serialization.DataMember()> _
	Public Property Description As String

End Class
