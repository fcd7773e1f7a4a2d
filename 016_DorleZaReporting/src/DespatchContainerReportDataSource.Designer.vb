''' <summary>
''' Typed DataSet of the vw_DespatchContainerReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DespatchContainerReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DespatchContainerReportDataSource",
            NewTable("vw_DespatchContainerReport", "OrderNumber", "MarketDescription", "CustomerCode", "VesselVoyage", "MarketerCode", "LoadPort",
                "DespatchDate", "DischargePort", "EstDepartureDate", "BookingRefNo", "ContainerNumber", "SealNumber",
                "DespatchRef"))
    End Sub

End Class

Namespace DespatchContainerReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DespatchContainerReport table from the vw_DespatchContainerReport view.
    ''' </summary>
    Public Class vw_DespatchContainerReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DespatchContainerReport")
        End Sub

    End Class

End Namespace
