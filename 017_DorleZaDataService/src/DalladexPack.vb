''' <summary>
''' Serializable record of one pack, linking its number to product, supplier, QC lot, packrun,
''' block, receipt, batch and product line, with packing and best-before dates; each property is an
''' opt-in data member.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class DalladexPack

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer

	<Runtime.Serialization.DataMember()> _
	Public Property PackNumber As String

	<Runtime.Serialization.DataMember()> _
	Public Property ProductCode As String

	<Runtime.Serialization.DataMember()> _
	Public Property SupplierCode As String

	<Runtime.Serialization.DataMember()> _
	Public Property Supplier As String

	<Runtime.Serialization.DataMember()> _
	Public Property QCLot As String

	''' <summary>
	''' Being a value type, an unset date here holds Date.MinValue, never Nothing.
	''' </summary>
	<Runtime.Serialization.DataMember()> _
	Public Property PackedOn As Date

	<Runtime.Serialization.DataMember()> _
	Public Property BestBefore As Date

	<Runtime.Serialization.DataMember()> _
	Public Property Packrun As String

	<Runtime.Serialization.DataMember()> _
	Public Property Block As String

	<Runtime.Serialization.DataMember()> _
	Public Property Receipt As String

	<Runtime.Serialization.DataMember()> _
	Public Property Batch As String

	<Runtime.Serialization.DataMember()> _
	Public Property ProductLine As String

End Class
