''' <summary>
''' Routes report printing through one shared event. The private constructor blocks instances, and
''' OnCustomPrintReport raises CustomPrintReport with an args object holding the report, default
''' printer, title and a Handled flag that subscribers may set.
''' </summary>
Public Class CustomReportPrintingService

    Private Sub New()
    End Sub

#Region "CustomPrintReportEvent"

    Public Class CustomPrintReportPrintReportArgs
        Inherits EventArgs

        Public Property Report As DevExpress.XtraReports.UI.XtraReport

        Public Property DefaultPrinter As String

        Public Property ReportTitle As String

        Public Property Handled As Boolean

    End Class

    Public Delegate Sub CustomPrintReportEventHandler(sender As Object, e As CustomPrintReportPrintReportArgs)

    Public Shared Event CustomPrintReport As CustomPrintReportEventHandler

    ''' <summary>
    ''' With no subscribers RaiseEvent does nothing, so Handled keeps its default of False.
    ''' </summary>
    Public Shared Sub OnCustomPrintReport(sender As Object, e As CustomPrintReportPrintReportArgs)
        RaiseEvent CustomPrintReport(sender, e)
    End Sub

#End Region

End Class
