''' <summary>
''' Typed DataSet of the vw_PackPeriodSummary table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PackPeriodSummayDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PackPeriodSummayDataSource",
            NewTable("vw_PackPeriodSummary", "SupplierCode", "SupplierDescription", "TippedBins", "Trays", "ExportTrays", "AverageSize",
                "ExportTraysPerBin", "ExportPackPercentage", "PackrunCode", "HarvestDate", "StartDateTime"))
    End Sub

End Class

Namespace PackPeriodSummayDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_PackPeriodSummary table from the vw_PackPeriodSummary view.
    ''' </summary>
    Public Class vw_PackPeriodSummaryTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_PackPeriodSummary")
        End Sub

    End Class

End Namespace
