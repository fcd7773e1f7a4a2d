Namespace DeliveryDocketPdlDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DeliveryDocketPdl table from the vw_DeliveryDocketPdl view.
    ''' </summary>
    Public Class vw_DeliveryDocketPdlTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DeliveryDocketPdl")
        End Sub

    End Class

End Namespace
