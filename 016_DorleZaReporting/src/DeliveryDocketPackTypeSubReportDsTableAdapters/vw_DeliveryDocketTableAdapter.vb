Namespace DeliveryDocketPackTypeSubReportDsTableAdapters

    ''' <summary>
    ''' Fills the report's vw_DeliveryDocket table from the vw_DeliveryDocket view.
    ''' </summary>
    Public Class vw_DeliveryDocketTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_DeliveryDocket")
        End Sub

    End Class

End Namespace
