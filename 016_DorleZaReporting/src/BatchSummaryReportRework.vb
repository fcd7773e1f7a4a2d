''' <summary>
''' BatchSummaryReportRework: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class BatchSummaryReportRework
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property ShowBatchBreakdown As Boolean

    ''' <summary>
    ''' Raised for the weight that left a batch; the handler answers through the args.
    ''' </summary>
    Public Event RequestOutwardsWeight(ByVal args As BatchSummary.RequestWeightArgs)

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
