Imports DevExpress.XtraReports.UI

Partial Class RicePassingNotice
    Inherits DevExpress.XtraReports.UI.XtraReport

End Class
