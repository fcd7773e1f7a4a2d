''' <summary>
''' Typed DataSet of the vw_TabletTruckLoadDespatchingData table that the reports bind; their callers hand them the data.
''' </summary>
Public Class TruckLoadDispatchReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("TruckLoadDispatchReportDataSource",
            NewTable("vw_TabletTruckLoadDespatchingData", "Quantity", "ProductCode", "DespatchPalletNumber", "PalletNumber", "IsLoaded"))
    End Sub

End Class

Namespace TruckLoadDispatchReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_TabletTruckLoadDespatchingData table from the vw_TabletTruckLoadDespatchingData view.
    ''' </summary>
    Public Class vw_TabletTruckLoadDespatchingDataTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_TabletTruckLoadDespatchingData")
        End Sub

    End Class

End Namespace
