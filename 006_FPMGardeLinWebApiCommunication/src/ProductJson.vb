''' <summary>
''' Product master data for export, extending the shared base with codes that refer to grade,
''' variety, packaging, brand, exporter and other records rather than embedding them, plus weight,
''' count, fruit pieces and label text. Count is held as text, not a number.
''' </summary>
Public Class ProductJson
    Inherits BaseMasterDataJson

    Public Property GradeCode As String
    Public Property VarietyCode As String
    Public Property GrowingMethodCode As String
    Public Property PackTypeCode As String
    Public Property ProductSizeCode As String
    Public Property LabelIndicatorCode As String
    Public Property BrandCode As String
    Public Property ExporterCode As String
    Public Property ProductUnitTypeCode As String
    Public Property ProductGroupCode As String
    Public Property PackagingTreatmentCode As String
    Public Property WeightKgs As Decimal
    Public Property TCEs As Decimal
    Public Property Count As String
    Public Property FruitPieces As Decimal
    Public Property PackagingCharge As Decimal
    Public Property LabelTypeCode As String
    Public Property ExternalCode As String
    Public Property ExternalBarcode As String
    Public Property ProductOfText As String
    Public Property LabelProductText As String
    Public Property SendAsKgs As Boolean

End Class
