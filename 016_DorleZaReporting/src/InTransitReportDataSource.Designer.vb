''' <summary>
''' Typed DataSet of the vw_InTransitReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class InTransitReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("InTransitReportDataSource",
            NewTable("vw_InTransitReport", "DespatchRef", "OrderNumber", "PONumber", "VersionNo", "CustomerDescription", "CustomerCode",
                "DespatchStatusDescription", "ConsignmentNo", "Truck", "Driver", "CareOf", "StreetNumber",
                "StreetRoad", "Suburb", "CityTown", "Country", "PostalCode", "POBOX", "Packs", "ProductCode",
                "ProductDescription", "FruitPerPack", "Weight", "ProduceCode", "ProduceDescription", "Size",
                "EstimatedArrivalDate", "Price", "TransportCost", "PackDate", "ProductGroupCode",
                "ProductGroupDescription", "PalletSpaces", "VarietyCode", "VarietyDescription", "GradeCode",
                "GradeDescription", "ProductSizeCode", "ProductSizeDescription", "HandlingUnitCode",
                "HandlingUnitDescription", "LabelProductText", "CurrencyCode", "ExchangeRate",
                "PriceDefaultCurrency", "CustomOrderNumber", "PalletNumber"))
    End Sub

End Class

Namespace InTransitReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_InTransitReport table from the vw_InTransitReport view.
    ''' </summary>
    Public Class vw_InTransitReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_InTransitReport")
        End Sub

    End Class

End Namespace
