
''' <summary>
''' Fetches the rows for one truck load, sorts them by position and prints the report straight to a
''' named printer without a preview.
''' </summary>
Public Class TruckLoadPrint

    Public Shared Sub PrintReport(sysArgs As Torvovia.Interfaces.ISystemArguments, _
                                         truckloadId As Integer, _
                                         printer As String)

        Dim rdf = New BusinessObjects.ReportDataFactory.TruckLoadsReportCriteriaArguments
        rdf.TruckLoadId("=") = truckloadId

        Dim source = BusinessObjects.ReportDataFactory.GetTruckLoadsReportDataSource(sysArgs, rdf)
        Dim dataRows = source.Select
        ' CopyToDataTable throws when the query yields no rows, so an unknown truck load id fails
        ' here before printing.
        Dim pdt As DataTable = (From x In dataRows Order By x("TruckLoadPosition")).CopyToDataTable

        Dim report As New TruckLoadsReport(sysArgs, "Truck Load Report")
        report.DataMember = ""
        report.DataAdapter = Nothing
        report.DataSource = pdt

        ' Hiding the margins warning and status dialog keeps the print from stopping for user
        ' input.
        Using rpt As New DevExpress.XtraReports.UI.ReportPrintTool(report, False)
            rpt.PrintingSystem.ShowMarginsWarning = False
            rpt.PrintingSystem.ShowPrintStatusDialog = False

            rpt.Print(printer)
        End Using
        report.Dispose()

    End Sub

End Class
