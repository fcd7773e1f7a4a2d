' Carries a report to be emailed and a flag that marks the request handled.
Imports DevExpress.XtraReports.UI

Public Class EmailReportArguments
    Public Report As DevExpress.XtraReports.UI.XtraReport
    Public Handled As Boolean
End Class
