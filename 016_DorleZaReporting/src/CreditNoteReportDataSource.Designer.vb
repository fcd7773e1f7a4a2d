''' <summary>
''' Typed DataSet of the vw_CreditNoteReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class CreditNoteReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("CreditNoteReportDataSource",
            NewTable("vw_CreditNoteReport", "ProductNumber", "ProductDescription", "Quantity", "CreditRate", "Gst", "Total", "SourceDescription",
                "TransportCompanyDescription", "DestinationDescription", "GstRegistrationNo", "VendorNumber",
                "PONumber", "PalletSpaces", "CreditRef", "CreditDate", "CurrencyCode", "GSTApplicableProduct",
                "OrderID", "DestinationStreetNo", "DestinationRoad", "DestinationSuburb", "DestinationCity",
                "DestinationPostCode", "DestinationRegion", "DestinationCountry", "CustomerDeliveryStreetNo",
                "CustomerDeliveryRoad", "CustomerDeliverySuburb", "CustomerDeliveryCity", "CustomerDeliveryPostCode",
                "CustomerDeliveryRegion", "CustomerDeliveryCountry", "CreditNoteID", "ExternalProductCode",
                "InternalProductDescription", "OrderNumber", "SourceStreetNo", "SourceRoad", "SourceSuburb",
                "SourcePostCode", "SourceCity", "SourceRegion", "SourceCountry", "PaymentTermsId",
                "PaymentTermsText", "PaymentTermsNumberOfDays", "CustomerCode", "FairTradeRatePerPack",
                "FairTradeQuantity"))
    End Sub

End Class

Namespace CreditNoteReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CreditNoteReport table from the vw_CreditNoteReport view.
    ''' </summary>
    Public Class vw_CreditNoteReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CreditNoteReport")
        End Sub

    End Class

End Namespace
