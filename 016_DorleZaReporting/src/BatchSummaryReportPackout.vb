Imports Torvovia.Core

Imports Torvovia.Interfaces

''' <summary>
''' BatchSummaryReportPackout: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class BatchSummaryReportPackout
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property ShowBatchBreakdown As Boolean
    Public Property ApportionPackoutDifferenceAsWaste As Boolean

    ''' <summary>
    ''' Raised for the weight received into a batch; the handler answers through the args.
    ''' </summary>
    Public Event RequestInwardsWeight(ByVal args As BatchSummary.RequestWeightArgs)

    ''' <summary>
    ''' Weight packed out of the batch: the Weight of its rows.
    ''' </summary>
    Public Function GetPackedBatchWeight(ByVal batchId As Integer) As Decimal
        Return CType(Me.DataSource, DataTable).AsEnumerable().Where(Function(row) row.NzInt("BatchId") = batchId).Sum(Function(row) row.NzDec("Weight"))
    End Function

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
