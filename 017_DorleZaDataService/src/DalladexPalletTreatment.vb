''' <summary>
''' Serializable treatment record holding start and end dates plus a day count since treatment,
''' which is stored as supplied rather than derived from the dates.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class DalladexPalletTreatment

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer

	<Runtime.Serialization.DataMember()> _
	Public Property Treatment As String

	<Runtime.Serialization.DataMember()> _
	Public Property StartDate As Date

	<Runtime.Serialization.DataMember()> _
	Public Property EndDate As Date

	<Runtime.Serialization.DataMember()> _
	Public Property DaysSinceTreatment As Integer

End Class
