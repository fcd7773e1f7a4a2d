''' <summary>
''' Typed DataSet of the vw_OrderReconciliation table that the reports bind; their callers hand them the data.
''' </summary>
Public Class OrderReconciliationDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("OrderReconciliationDataSource",
            NewTable("vw_OrderReconciliation", "OrderDate", "DespatchDate", "PackedOnDate", "HarvestDate", "SpecWeight", "OrderedQuantity",
                "OrderedKgs", "InstoreQuantity", "InstoreKgs", "OrderNumber", "OrderLineNumber", "GradeCode",
                "GradeDescription", "HandlingUnitCode", "HandlingUnitDescription", "ProductCode",
                "ProductDescription", "PackTypeCode", "PackTypeDescription", "ProductSizeCode",
                "ProductSizeDescription", "ProductColourCode", "ProductColourDescription", "VarietyCode",
                "VarietyDescription", "PickingMethodCode", "PickingMethodDescription", "ProduceCode",
                "ProduceDescription", "BrandCode", "BrandDescription"))
    End Sub

End Class
