''' <summary>
''' Typed DataSet of the vw_FreightLegReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class FreightLegReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("FreightLegReportDataSource",
            NewTable("vw_FreightLegReport", "DespatchRef", "DespatchDate", "TransportCompanyDescription", "DestinationFacilityDescription",
                "Rate", "FuelLevy", "Quantity", "PalletNumber", "TransportCompanyId"))
    End Sub

End Class

Namespace FreightLegReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_FreightLegReport table from the vw_FreightLegReport view.
    ''' </summary>
    Public Class vw_FreightLegReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_FreightLegReport")
        End Sub

    End Class

End Namespace
