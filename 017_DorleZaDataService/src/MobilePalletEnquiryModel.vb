' Defines the data contract for a pallet enquiry. It is one flat record of the pallet's identity,
' product, status, location, dates and flags, plus lists of product summaries, packs,
' transactions, indicators, treatments, and available and failed markets. Unlike the other mobile
' models, it does not inherit BaseMobileModel and declares its own Id. The product summary type is
' defined here too and records a product line with its packrun, receipt, supplier, block, QC lot
' and quantity.
Imports System.Runtime.Serialization

''' <summary>
''' DataContractSerializer writes only the members marked DataMember, so a property added without
''' that attribute is silently left out of the payload.
''' </summary>
<DataContract>
Public Class MobilePalletEnquiryModel

#Region "Properties"

    <DataMember>
    Public Property Id As Integer
    <DataMember>
    Public Property PalletNumber As String
    <DataMember>
    Public Property ProductCode As String
    <DataMember>
    Public Property ProductDescription As String
    <DataMember>
    Public Property PalletType As String
    <DataMember>
    Public Property PalletStatus As String
    <DataMember>
    Public Property Location As String
    <DataMember>
    Public Property Facility As String
    <DataMember>
    Public Property TippedPackrun As String
    ''' <summary>
    ''' Date is a value type, so an unset CreatedDate or BestBefore serializes as Date.MinValue
    ''' instead of being absent.
    ''' </summary>
    <DataMember>
    Public Property CreatedDate As Date
    <DataMember>
    Public Property BestBefore As Date
    <DataMember>
    Public Property InwardsProduct As Boolean
    <DataMember>
    Public Property AllocatedToOrder As String
    <DataMember>
    Public Property PartPallet As Boolean
    <DataMember>
    Public Property Receipt As String
    <DataMember>
    Public Property PickType As String
    <DataMember>
    Public Property LastTruckLoad As String
    <DataMember>
    Public Property MixedMaterial As Boolean
    <DataMember>
    Public Property ESP As String
    <DataMember>
    Public Property StorageType As String
    <DataMember>
    Public Property USDABlocks As String
    <DataMember>
    Public Property BlocksPassed As Boolean
    <DataMember>
    Public Property Holds As String
    <DataMember>
    Public Property Restricted As Boolean
    <DataMember>
    Public Property Exporter As String
    <DataMember>
    Public Property Lot As String
    <DataMember>
    Public Property EDIStatus As String
    <DataMember>
    Public Property FullPalletQuantity As Integer
    ''' <summary>
    ''' The parameterless constructor leaves every list property Nothing, so clients reading the
    ''' payload must handle a null list as well as an empty one.
    ''' </summary>
    <DataMember>
    Public Property ProductSummary As List(Of DalladexProductSummary)
    <DataMember>
    Public Property Packs As List(Of DalladexPack)
    <DataMember>
    Public Property Transactions As List(Of DalladexTransactionHeader)
    <DataMember>
    Public Property Indicators As List(Of DalladexPalletIndicator)
    <DataMember>
    Public Property Treatments As List(Of DalladexPalletTreatment)
    <DataMember>
    Public Property AvailableMarkets As List(Of DalladexPalletMarket)
    <DataMember>
    Public Property FailedMarkets As List(Of DalladexPalletMarket)
#End Region

#Region "Construction"
    Public Sub New()
    End Sub

#End Region

End Class

<DataContract>
Public Class DalladexProductSummary

#Region "Properties"

    <DataMember>
    Public Property Id As Integer
    <DataMember>
    Public Property ProductLine As String
    <DataMember>
    Public Property Packrun As String
    <DataMember>
    Public Property Receipt As String
    <DataMember>
    Public Property Supplier As String
    <DataMember>
    Public Property Block As String
    <DataMember>
    Public Property QCLot As String
    <DataMember>
    Public Property Product As String
    ''' <summary>
    ''' This is a whole-number Integer, unlike the Decimal quantity on order template lines.
    ''' </summary>
    <DataMember>
    Public Property Quantity As Integer
#End Region

#Region "Construction"
    Public Sub New()
    End Sub

#End Region

End Class
