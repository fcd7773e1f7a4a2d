''' <summary>
''' Serializable pairing of an indicator type with a pallet indicator value, keyed by an integer Id.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class DalladexPalletIndicator

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer

	<Runtime.Serialization.DataMember()> _
	Public Property IndicatorType As String

	<Runtime.Serialization.DataMember()> _
	Public Property PalletIndicator As String

End Class
