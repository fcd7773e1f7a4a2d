''' <summary>
''' Typed DataSet of the vw_RunPackoutTippedByPallet table that the reports bind; their callers hand them the data.
''' </summary>
Public Class PackoutBinSummaryDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("PackoutBinSummaryDataSource",
            NewTable("vw_RunPackoutTippedByPallet", "InwardsReceiptNumber", "Bins", "Crates"))
    End Sub

End Class

Namespace PackoutBinSummaryDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutTippedByPallet table from the vw_RunPackoutTippedByPallet view.
    ''' </summary>
    Public Class vw_RunPackoutTippedByPalletTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutTippedByPallet")
        End Sub

    End Class

End Namespace
