''' <summary>
''' Holds pallet, product, variety, producer and label-text values as auto-implemented properties
''' without validation or logic, so callers may set and read them in any order.
''' </summary>
Public Class PackingRequestArgsCache

    ''' <summary>
    ''' Members carry explicit values 0 and 1, so an integer index converts straight to a mode. No
    ''' property of the class has this type.
    ''' </summary>
    Public Enum PackingModeIndex
        OnlineMode = 0
        BatchMode = 1
    End Enum

    Public Property PalletID As Integer
    Public Property Packrun As String
    Public Property LotCode As String
    Public Property QuantityFruitPacked As Integer
    Public Property PacksPerPallet As Integer
    Public Property ProductCode As String
    Public Property PackCode As String
    Public Property PackTypeCode As String
    ''' <summary>
    ''' Typed Object, so this and the next property accept any value, including Nothing, and callers
    ''' must cast what they read back.
    ''' </summary>
    Public Property GrowingMethodCode As Object
    Public Property PalletBaseLabelCount As Object
    Public Property MaterialItemCodeCountLabel As String
    Public Property FruitClassCode As String
    Public Property FruitPerPack As Decimal
    Public Property FruitSizeCode As String
    Public Property MaterialGroupOptionsAddToPackerCode As Boolean
    Public Property TrackAndTraceFacilityCode As String
    Public Property VarietyCode As String
    Public Property VarietyDescription As String
    Public Property AlternativeDescription As String
    Public Property ProducerCode As String
    Public Property ProductionArea As String
    ''' <summary>
    ''' Unset Date properties read as Date.MinValue rather than Nothing, because Date is a value
    ''' type.
    ''' </summary>
    Public Property ProductionRunStartDate As Date
    Public Property FirstPickDate As Date
    Public Property MaterialItemCode As String
    Public Property PalletNumber As String
    Public Property MaterialItemCodeTu As String
    Public Property MaterialItemCodeBc As String
    Public Property LabelDisplayDataASP As String
    Public Property LabelDisplayDataAddress01 As String
    Public Property LabelDisplayDataAddress02 As String
    Public Property LabelDisplayDataAddress03 As String
    Public Property LabelDisplayDataSupplierAddress01 As String
    Public Property LabelDisplayDataSupplierAddress02 As String
    Public Property Name As String
    Public Property Brand As String
    Public Property GrowingRegion As String
    Public Property PrintedTime As String
    Public Property HandlingUnitCode As String
    Public Property PrintingStationAreaName As String
    ''' <summary>
    ''' Unset numeric properties read as zero, and unset strings read as Nothing.
    ''' </summary>
    Public Property NetPackWeight As Decimal

End Class
