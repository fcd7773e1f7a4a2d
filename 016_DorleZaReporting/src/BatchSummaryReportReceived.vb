Imports Torvovia.Core

''' <summary>
''' BatchSummaryReportReceived: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class BatchSummaryReportReceived
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Property CombinedPackoutView As Boolean
    Public Property GroupInwardsByGrade As Boolean
    Public Property ShowBatchBreakdown As Boolean

    ''' <summary>
    ''' Weight received into the batch: the Weight of its inwards product rows.
    ''' </summary>
    Public Function GetBatchTotalInwards(ByVal batchId As Integer) As Decimal
        Return BatchWeight(batchId, True)
    End Function

    ''' <summary>
    ''' Weight of the batch's received rows that are not inwards product.
    ''' </summary>
    Public Function GetBatchTotalOutwards(ByVal batchId As Integer) As Decimal
        Return BatchWeight(batchId, False)
    End Function

    Private Function BatchWeight(ByVal batchId As Integer, ByVal inwardsProduct As Boolean) As Decimal
        Return CType(Me.DataSource, DataTable).AsEnumerable().Where(Function(row) row.NzInt("BatchId") = batchId AndAlso CBool(row("InwardsProduct")) = inwardsProduct).Sum(Function(row) row.NzDec("Weight"))
    End Function

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
