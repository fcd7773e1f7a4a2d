''' <summary>
''' Typed DataSet of the vw_DespatchSalesInvoice table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DespatchSalesInvoiceDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DespatchSalesInvoiceDataSource",
            NewTable("vw_DespatchSalesInvoice", "GstRegistrationNo", "DestinationDescription", "TransportCompanyDescription",
                "SourceFacilityDestination", "VendorNumber", "PONumber", "PalletSpaces", "FreightCustomerNumber",
                "RequiredDate", "PaymentTerms", "DespatchRef", "DespatchDate", "EstimatedArrivalDate",
                "CurrencyCode", "Quantity", "CustomerProductNumber", "CustomerProductDescription", "UnitPrice",
                "GSTApplicableProduct", "CustomerID", "DestinationStreetNo", "DestinationRoad", "DestinationSuburb",
                "DestinationCity", "DestinationPostCode", "DestinationRegion", "DestinationCountry",
                "SourceStreetNo", "SourceRoad", "SourceSuburb", "SourceCity", "SourcePostCode", "SourceRegion",
                "SourceCountry", "TransportCost", "DestinationCode", "FairTradeRatePerPack", "FairTradeQuantity",
                "DespatchID"))
    End Sub

End Class

Namespace DespatchSalesInvoiceDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DespatchSalesInvoice table from the vw_DespatchSalesInvoice view.
    ''' </summary>
    Public Class vw_DespatchSalesInvoiceTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DespatchSalesInvoice")
        End Sub

    End Class

End Namespace
