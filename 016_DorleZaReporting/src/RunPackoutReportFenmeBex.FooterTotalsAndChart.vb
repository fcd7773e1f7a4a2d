' Fills the footer cells, charts and subreports of a packout report at print time from the
' report's bound DataTable. Each BeforePrint handler reads the current row with
' GetCurrentColumnValue, filters the whole DataSource table by the marketable flag or grade code,
' and sums PackedWeight over the matching rows. It then divides that sum by the current row's
' TippedWeight to get a percentage. The grade footer also works out an average size, weighted by
' packed weight, from each row's MMCount range. The last group footer fills the charts, adds a bin
' summary for the first packrun, and adds either reject analysis (one packrun) or repack losses
' (several).
Imports Torvovia.Core

Partial Public Class RunPackoutReportFenmeBex
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents lblGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAverageSizeOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRepackLosses As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' The total covers every row in the table with the current row's Marketable flag, not only
    ''' this group's rows. It is divided by the current row's TippedWeight, so 800 packed over 1000
    ''' tipped shows 80.00%. If no row matches, the footer is cancelled.
    ''' </summary>
    Private Sub GroupFooter3_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles GroupFooter3.BeforePrint
        Dim liMarketable As Boolean = CType(Me.GetCurrentColumnValue("Marketable"), Boolean)
        Dim lcTipped As Decimal = CDec(Me.GetCurrentColumnValue("TippedWeight"))

        lblMarketable.Text = If(CType(Me.GetCurrentColumnValue("Marketable"), Boolean), "Total Marketable Fruit", "Total Rejects")

        Dim lcPercent As Decimal = 0

        Dim query = From row In CType(Me.DataSource, DataTable)
                    Where row("Marketable") = liMarketable

        If query.Count > 0 Then
            Dim totalPackedWeight As Decimal = query.CopyToDataTable.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))

            If totalPackedWeight <> 0 Then
                ' A zero tipped weight gives 0 instead of a division by zero. A zero packed total
                ' skips both branches and also shows 0.00%.
                If lcTipped = 0 Then
                    lcPercent = 0
                Else
                    lcPercent = totalPackedWeight / lcTipped
                End If
            End If

            lblMarketablePercent.Text = $"{lcPercent:0.00%}"
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Grade subtotal footer, printed only for marketable rows.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        If CType(Me.GetCurrentColumnValue("Marketable"), Boolean) = False Then
            e.Cancel = True
            Exit Sub
        End If

        Dim lsGrade As String = CType(Me.GetCurrentColumnValue("GradeCode"), String)
        Dim lcTipped As Decimal = CDec(Me.GetCurrentColumnValue("TippedWeight"))

        lblGrade.Text = $"Total {Me.GetCurrentColumnValue("GradeDescription")}"

        'percent of grade total
        Dim dt As DataTable = CType(Me.DataSource, DataTable)

        Dim lcPercentOfTotal As Decimal = 0
        ' These early returns leave the grade cells with whatever text they held before.
        If dt.Rows.Count = 0 Then Return

        ' Rows are matched on GradeCode across the whole table, so rows of that grade outside the
        ' current group are counted too.
        Dim selectedRows = From row In dt Where row.NzStr("GradeCode") = lsGrade
        If selectedRows.Count = 0 Then Return

        Dim gradeTotalDt = selectedRows.CopyToDataTable
        Dim totalPackedWeight As Decimal = gradeTotalDt.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))

        If totalPackedWeight <> 0 AndAlso lcTipped <> 0 Then
            lcPercentOfTotal = totalPackedWeight / lcTipped
        End If

        ' The grade's share of its own total is always shown as 100.00%.
        lblPercentOfGradeTotal.Text = $"{1:0.00%}"
        lblPercentOfTotalTotal.Text = $"{lcPercentOfTotal:0.00%}"

        If CType(Me.GetCurrentColumnValue("Marketable"), Boolean) Then
            ' The columns are added only to the copied table, so the report's DataSource keeps its
            ' shape.
            gradeTotalDt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            gradeTotalDt.Columns.Add(New DataColumn("Average", GetType(Decimal)))

            Dim liTotalMMCount As Decimal = 0
            For Each dr As DataRow In gradeTotalDt.Rows
                Dim lsMMCount = dr.NzStr("MMCount")
                Dim liLow = dr.NzInt("MMCountMin")
                Dim liHigh = dr.NzInt("MMCountMax")

                Dim currentMMCount As Decimal
                ' A zero upper bound means the lower bound is used as the single count.
                If liHigh = 0 Then
                    currentMMCount = liLow
                Else
                    ' The midpoint is kept as a decimal. For example, 70 and 75 give 72.5.
                    currentMMCount = (liLow + liHigh) / 2D
                End If

                ' Each row weighs by its share of the grade's packed weight. For example, counts
                ' 72.5 and 80 with 300 and 200 of 500 give 72.5*0.6 + 80*0.4 = 75.50.
                Dim weighingFactor As Decimal = If(totalPackedWeight = 0, 0D, dr.NzDec("PackedWeight") / totalPackedWeight)

                liTotalMMCount += currentMMCount * weighingFactor
            Next

            lblAverageSizeOfGrade.Text = $"{liTotalMMCount:0.00}"

        Else
            lblAverageSizeOfGrade.Text = String.Empty

        End If

    End Sub


    Private Sub ReportFooter_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Convert.ToString gives an empty string for Nothing or DBNull, so an empty comment prints
        ' blank.
        Dim lsComment As String = Convert.ToString(Me.GetCurrentColumnValue("PackoutReportComments"))
        lblPackoutReportComments.Text = lsComment
    End Sub


    Private Sub GroupFooter4_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        SetChartData()

        Dim prevPackrunId = _packrunIds.First()
        ' The bin summary is built only for the first packrun id, even when several ids are
        ' present, and it is hidden when it returns no rows.
        Dim rptBinSum As New PackoutBinSummary(_sysArgs, New Integer() {prevPackrunId})

        If rptBinSum.DataSource Is Nothing OrElse CType(rptBinSum.DataSource, DataTable).Rows.Count = 0 Then
            xrSubBinSummary.Visible = False
        Else
            xrSubBinSummary.ReportSource = rptBinSum
        End If


        If _packrunIds.Count = 1 Then 'Single Packrun
            'Check if we have any data for the reject analysis
            If _rejectAnalysisReport Is Nothing Then
                ' With no reject data, the page break and the subreport are hidden together.
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                'Fill the subreport
                Dim rejectAnalysisReport As New DorleZa.Reporting.RejectAnalysisReport(_sysArgs)
                rejectAnalysisReport.DataSource = _rejectAnalysisReport
                rejectAnalysisReport.DataMember = ""
                rejectAnalysisReport.DataAdapter = Nothing
                XrSubRejectAnalysis.ReportSource = rejectAnalysisReport

                'Repack Losses
                tableRowRepackLosses.Visible = False
            End If
        Else

            ' Distinct collapses repeated TotalPackedWeight values for the first packrun, so two
            ' rows with equal totals count once.
            Dim totalPackedWeight = (From row In _packoutReportDt
                                     Where _packrunIds.First = row("PackrunId")
                                     Select row.NzDec("TotalPackedWeight")).Distinct().Sum()

            ' TippedWeight comes from the first row of the whole table, whichever packrun it
            ' belongs to. For example, 950 packed less 1000 tipped shows -50.
            Dim packRunTippedWeight As Decimal = _packoutReportDt.AsEnumerable().FirstOrDefault()("TippedWeight")
            lblRepackLosses.Text = totalPackedWeight - packRunTippedWeight

        End If

    End Sub

    Private Sub SetChartData()
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
