Namespace ProductPackagingChargesScheduleDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ProductPackagingChargesSchedule table from the vw_ProductPackagingChargesSchedule view.
    ''' </summary>
    Public Class vw_ProductPackagingChargesScheduleTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ProductPackagingChargesSchedule")
        End Sub

    End Class

End Namespace
