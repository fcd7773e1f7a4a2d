''' <summary>
''' Typed DataSet of the vw_SELRETORBillOfLading table that the reports bind; their callers hand them the data.
''' </summary>
Public Class BillOfLadingDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("BillOfLadingDataSource",
            NewTable("vw_SELRETORBillOfLading", "Quantity", "Weight", "TraderDescription", "CustomerDescription", "MarketerDescription",
                "TransportCompanyDescription", "TransportTemp", "SourceFacilityDescription", "BillofLadingComments",
                "CustomerProductDescription", "DespatchDate", "OrderNumber", "PONumber", "FreightChargeCode",
                "DespatchID"))
    End Sub

End Class

Namespace BillOfLadingDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_SELRETORBillOfLading table from the vw_SELRETORBillOfLading view.
    ''' </summary>
    Public Class vw_SELRETORBillOfLadingTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_SELRETORBillOfLading")
        End Sub

    End Class

End Namespace
