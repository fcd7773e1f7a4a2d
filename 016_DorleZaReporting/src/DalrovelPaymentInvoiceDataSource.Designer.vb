''' <summary>
''' Typed DataSet of the vw_DalrovelPaymentInvoice table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DalrovelPaymentInvoiceDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DalrovelPaymentInvoiceDataSource",
            NewTable("vw_DalrovelPaymentInvoice"))
    End Sub

End Class

Namespace DalrovelPaymentInvoiceDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DalrovelPaymentInvoice table from the vw_DalrovelPaymentInvoice view.
    ''' </summary>
    Public Class vw_DalrovelPaymentInvoiceTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DalrovelPaymentInvoice")
        End Sub

    End Class

End Namespace
