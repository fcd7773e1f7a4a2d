''' <summary>
''' Typed DataSet of the vw_DeclarationOfConformityBrasaza table that the reports bind; their callers hand them the data.
''' </summary>
Public Class DeclarationOfConformityBrasazaDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("DeclarationOfConformityBrasazaDataSource",
            NewTable("vw_DeclarationOfConformityBrasaza", "MarketerDescription", "OrderNumber", "SupplierCode", "InspectionDate", "MarketDescription",
                "MarketCode", "VesselDescription", "LoadPortDescription"))
    End Sub

End Class

Namespace DeclarationOfConformityBrasazaDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DeclarationOfConformityBrasaza table from the vw_DeclarationOfConformityBrasaza view.
    ''' </summary>
    Public Class vw_DeclarationOfConformityBrasazaTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DeclarationOfConformityBrasaza")
        End Sub

    End Class

End Namespace
