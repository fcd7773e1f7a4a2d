''' <summary>
''' Defines one flattened pack enquiry shape plus three lookup shapes. The enquiry gathers pack,
''' product, supplier, date and loss details into a single object and nests its transaction headers
''' as a list, so one instance can carry a pack's history along with its details. The size, colour
''' and produce lookups each take their Id from BaseMobileModel and add a code and a description.
''' Each lookup offers an empty constructor for filling properties later, and a three-argument one
''' that sets Id, code and description together.
''' </summary>
Public Class MobilePackEnquiryModel

	<Runtime.Serialization.DataMember()> _
	Public Property Id As Integer
	<Runtime.Serialization.DataMember()> _
	Public Property PackNumber As String
	<Runtime.Serialization.DataMember()> _
	Public Property PackrunCode As String
	<Runtime.Serialization.DataMember()> _
	Public Property InwardsReceiptRef As String
	<Runtime.Serialization.DataMember()> _
	Public Property PackStatusDescription As String
	<Runtime.Serialization.DataMember()> _
	Public Property ProductCode As String
	<Runtime.Serialization.DataMember()> _
	Public Property ProductDescription As String
	<Runtime.Serialization.DataMember()> _
	Public Property PalletNumber As String
	''' <summary>
	''' The four dates are value-type Dates, so any that are not supplied keep Date.MinValue.
	''' </summary>
	<Runtime.Serialization.DataMember()> _
	Public Property PackedOnDate As Date
	<Runtime.Serialization.DataMember()> _
	Public Property HarvestDate As Date
	<Runtime.Serialization.DataMember()> _
	Public Property BestBeforeDate As Date
	<Runtime.Serialization.DataMember()> _
	Public Property DisplayUntilDate As Date
	<Runtime.Serialization.DataMember()> _
	Public Property SupplierCode As String
	<Runtime.Serialization.DataMember()> _
	Public Property SupplierModule As String
	<Runtime.Serialization.DataMember()> _
	Public Property Block As String
	<Runtime.Serialization.DataMember()> _
	Public Property Produce As String
	<Runtime.Serialization.DataMember()> _
	Public Property Variety As String
	<Runtime.Serialization.DataMember()> _
	Public Property Grade As String
	<Runtime.Serialization.DataMember()> _
	Public Property Brand As String
	<Runtime.Serialization.DataMember()> _
	Public Property HandlingUnit As String
	<Runtime.Serialization.DataMember()> _
	Public Property PackType As String
	<Runtime.Serialization.DataMember()> _
	Public Property Size As String
	<Runtime.Serialization.DataMember()> _
	Public Property Colour As String
	<Runtime.Serialization.DataMember()> _
	Public Property LabelType As String
	<Runtime.Serialization.DataMember()> _
	Public Property ReasonForLoss As String
	''' <summary>
	''' The write-off value is held as a string, so no numeric type or rounding is applied to it
	''' here.
	''' </summary>
	<Runtime.Serialization.DataMember()> _
	Public Property WriteOffValue As String
	<Runtime.Serialization.DataMember()> _
	Public Property FieldPackQuality As String

	''' <summary>
	''' This property has no initializer, so it stays Nothing until a caller assigns a list, and
	''' readers should check for that before iterating.
	''' </summary>
	<Runtime.Serialization.DataMember()> _
	Public Property Transactions As List(Of DalladexTransactionHeader)

End Class

Public Class MobileProductSizeModel
	Inherits BaseMobileModel

	Public Property ProductSizeCode As String
	Public Property ProductSizeDescription As String

	''' <summary>
	''' The empty constructor lets the object be built first and its properties set afterwards.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Id is set through the inherited member; for example, New(3, "L", "Large") gives Id 3, code L
	''' and description Large.
	''' </summary>
	Public Sub New(produceSizeId As Integer, productSizeCode As String, productSizeDescription As String)
		Id = produceSizeId
		Me.ProductSizeCode = productSizeCode
		Me.ProductSizeDescription = productSizeDescription

	End Sub

End Class

Public Class MobileProductColourModel
	Inherits BaseMobileModel

	Public Property ProductColourCode As String
	Public Property ProductColourDescription As String

	Public Sub New()

	End Sub

	Public Sub New(productColourId As Integer, productColourCode As String, productColourDescription As String)
		Id = productColourId
		Me.ProductColourCode = productColourCode
		Me.ProductColourDescription = productColourDescription

	End Sub

End Class

Public Class MobileProduceModel
	Inherits BaseMobileModel

	Public Property ProduceCode As String
	Public Property ProduceDescription As String

	Public Sub New()

	End Sub

	Public Sub New(produceId As Integer, produceCode As String, produceDescription As String)
		Id = produceId
		Me.ProduceCode = produceCode
		Me.ProduceDescription = produceDescription

	End Sub

End Class
