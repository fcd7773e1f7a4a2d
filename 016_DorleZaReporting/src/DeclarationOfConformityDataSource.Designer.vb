''' <summary>
''' Typed DataSet of the vw_DeclarationOfConformity table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DeclarationOfConformityDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DeclarationOfConformityDataSource",
            NewTable("vw_DeclarationOfConformity", "Quantity", "DespatchRef", "InspectedDate", "Product", "HandlingUnitCode", "ImportPermitNumber",
                "MarketDescription", "CustomerDescription", "ExpiryDate", "DespatchDate"))
    End Sub

End Class

Namespace DeclarationOfConformityDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DeclarationOfConformity table from the vw_DeclarationOfConformity view.
    ''' </summary>
    Public Class vw_DeclarationOfConformityTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DeclarationOfConformity")
        End Sub

    End Class

End Namespace
