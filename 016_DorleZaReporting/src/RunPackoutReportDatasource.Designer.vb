''' <summary>
''' Typed DataSet of the vw_RunPackoutReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class RunPackoutReportDatasource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("RunPackoutReportDatasource",
            NewTable("vw_RunPackoutReport", "HandlingUnitCode", "FruitPerPack", "ProductSizeCode", "GradeDescription", "PackedQuantity",
                "PackrunCode", "SupplierDescription", "PackrunTypeDescription", "SupplierCode", "GradeCode",
                "Marketable", "FillByWeight", "PackrunId", "IsWaste", "StartDateTime", "ProductCode"))
    End Sub

End Class

Namespace RunPackoutReportDatasourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutReport table from the vw_RunPackoutReport view.
    ''' </summary>
    Public Class vw_RunPackoutReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutReport")
        End Sub

    End Class

End Namespace
