' Fills the footers of a packout report from the DataTable that is the report's DataSource. Each
' footer handler reads the current row's grade, size and marketable flag, filters the whole table
' with LINQ, and writes weights, percentages, TCEs and an average size into table cells.
' GroupFooter1 handles one grade/size/marketable block and sets borders so that a non-marketable
' block ends with a bottom edge. GroupFooter2 handles a whole marketable grade and also adds to
' the running marketable totals. Fill-by-weight rows take a per-packrun divisor from ReportHelper,
' so _sysArgs must be set before printing.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Partial Public Class RunPackoutReportDalvaTroStandard
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Hold the divisor and TCE result of the most recent fill-by-weight group; each footer print
    ''' overwrites them.
    ''' </summary>
    Private _rejectTces As Decimal
    Private _rejectTrays As Decimal

    Friend WithEvents tableDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCEsdetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAverageSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCETotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Prints the totals for one grade/size/marketable combination, comparing its packed weight
    ''' with the report total and with every row that has the same marketable flag.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim grade As String = CStr(Me.GetCurrentColumnValue("GradeCode"))
        Dim sizeMM As String = CStr(Me.GetCurrentColumnValue("ProductSizeCode"))
        Dim totalPackedWeight As Decimal = CDec(Me.GetCurrentColumnValue("TotalPackedWeight"))
        Dim bMarketable As Boolean = CBool(Me.GetCurrentColumnValue("Marketable"))
        Dim table As DataTable = DirectCast(Me.DataSource, DataTable)
        Dim totalPercent As Decimal = 0.0
        Dim gradePercent As Decimal = 0.0

        ' An empty table leaves the footer labels as they were designed.
        If table.Rows.Count = 0 Then Return

        'Total Packed Weight for Grade/Size/Marketable
        Dim rowsWithGradeSizeMarketable = From dr In table Where dr.Field(Of String)("GradeCode") = grade AndAlso dr.Field(Of String)("ProductSizeCode") = sizeMM AndAlso dr.Field(Of Boolean)("Marketable") = bMarketable
        'Total Packed Weight for Marketable (ignoring grade/size)
        Dim totalCartonsForMarketable = From dr In table Where dr.Field(Of Boolean)("Marketable") = bMarketable
        ' This denominator ignores grade and size, so it covers all marketable rows, or all
        ' non-marketable rows.
        Dim totalPackedWeightForMarketable = totalCartonsForMarketable.Sum(Function(dr) dr.NzDec("PackedWeight"))

        ' With no matching rows there is nothing to total, and the borders and labels are left
        ' unchanged.
        If rowsWithGradeSizeMarketable.Count = 0 Then Return

        Dim sum = rowsWithGradeSizeMarketable.CopyToDataTable()
        Dim totalWeight As Decimal = sum.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

        ' A non-marketable block closes the table with a bottom border on its last row, keeping
        ' the left and right edges on the outer cells.
        If bMarketable = False Then
            Me.tableDetail.Borders = Me.tableDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom

            Dim tableDetailCells = Me.tableDetail.Rows.LastRow.Cells
            For Each cell As XRTableCell In tableDetailCells
                cell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom

                If cell Is tableDetailCells(0) Then
                    cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                ElseIf cell Is Me.tableDetail.Rows.LastRow.Cells(tableDetailCells.Count - 1) Then
                    cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                End If
            Next
        Else
            ' For a marketable block every row has only its outer left and right edges, which
            ' clears any bottom border set by an earlier non-marketable footer.
            For Each row In tableDetail.Rows
                For Each cell As XRTableCell In row.cells
                    cell.Borders = DevExpress.XtraPrinting.BorderSide.None
                    If cell Is row.cells(0) Then
                        cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                    ElseIf cell Is row.cells(row.cells.Count - 1) Then
                        cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                    End If
                Next
            Next
        End If

        ' Each ratio stays 0 when its divisor is 0. The percent format multiplies by 100, so a 250
        ' kg block out of 2000 kg prints "12.50%".
        If totalWeight <> 0 Then
            If totalPackedWeight <> 0 Then
                totalPercent = totalWeight / totalPackedWeight
            End If
            If totalPackedWeightForMarketable <> 0 Then
                gradePercent = totalWeight / totalPackedWeightForMarketable
            End If
        End If

        lblPercentOfTotal.Text = (String.Format("{0:0.00%}", totalPercent))
        lblPercentOfGrade.Text = (String.Format("{0:0.00%}", gradePercent))

        'MMCos
        Dim rateCardItemQuery = From dr In rowsWithGradeSizeMarketable Where dr.Field(Of String)("UnitOfMeasure") = "MMCos"

        Dim tcesTotal As Decimal = 0
        Dim kgsTotal As Decimal = 0
        ' Only MMCos rows count here. Grouping by FillByWeight gives at most two groups: one takes
        ' its TCEs from the weight divisor, the other sums the stored ProductTCEs.
        For Each row2 In rateCardItemQuery.GroupBy(Function(x) x("FillByWeight"))
            If CBool(row2(0)("FillByWeight")) = True Then
                ' The divisor comes from the first row's PackrunId, so every row in the group is
                ' treated as belonging to that packrun.
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(Me._sysArgs, CInt(row2(0)("PackrunId")))
                Dim _packedWeightByFill = row2.Sum(Function(x) x.NzDec("PackedWeight"))
                _rejectTces = _packedWeightByFill / _rejectTrays
                ' Each part is formatted to two decimals and converted back to Decimal before it
                ' is added, so the printed totals add up rounded parts. For example, 1234.567 adds
                ' as 1234.57.
                tcesTotal = tcesTotal + Format(_rejectTces, "#,0.00")
                kgsTotal = kgsTotal + Format(_packedWeightByFill, "#,0.00")
            Else
                tcesTotal = tcesTotal + Format(row2.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
                kgsTotal = kgsTotal + Format(row2.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")
            End If
        Next
        lblTCEsdetail.Text = tcesTotal
        lblKgsDetail.Text = kgsTotal

        'Total Packed Quantity for Grade/Size/Marketable
        Dim rowsTotalPackedQuantity = From dr In table Where dr.Field(Of String)("GradeCode") = grade AndAlso dr.Field(Of String)("ProductSizeCode") = sizeMM AndAlso dr.Field(Of Boolean)("Marketable") = bMarketable
        ' This query repeats the grade/size/marketable filter and prints the summed PackedQuantity
        ' as the count column.
        XrTableCell7.Text = rowsTotalPackedQuantity.Sum(Function(y) CInt(y("PackedQuantity")))
    End Sub
    ''' <summary>
    ''' Prints grade-level totals, but only for marketable groups. Non-marketable groups are
    ''' cancelled, so no grade footer prints for them.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        If CBool(Me.GetCurrentColumnValue("Marketable")) = False Then
            e.Cancel = True
            Return
        End If

        Dim gradeCode As String = CStr(Me.GetCurrentColumnValue("GradeCode"))
        Dim totalWeight As Decimal = CDec(Me.GetCurrentColumnValue("TotalPackedWeight"))
        Dim table As DataTable = DirectCast(Me.DataSource, DataTable)
        Dim totalPercent As Decimal = 0.0

        If table.Rows.Count = 0 Then Return

        ' The filter is on grade alone, so every size and marketable value of that grade counts in
        ' gradeTotal and in the TCE/kg totals below.
        Dim grades = From dr In table Where dr.Field(Of String)("GradeCode") = gradeCode

        If grades.Count = 0 Then Return

        Dim sum = grades.CopyToDataTable()
        Dim gradeTotal As Decimal = sum.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

        If gradeTotal <> 0 Then
            If totalWeight <> 0 Then
                totalPercent = gradeTotal / totalWeight
            End If
        End If

        ' Percent of grade is always printed as "100.00%". The percent of total is the grade's
        ' weight over the current row's TotalPackedWeight.
        lblPercentOfGradeTotal.Text = (String.Format("{0:0.00%}", 1))
        lblPercentOfTotalTotal.Text = (String.Format("{0:0.00%}", totalPercent))

        If CBool(Me.GetCurrentColumnValue("Marketable")) = True Then
            sum.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            sum.Columns.Add(New DataColumn("Average", GetType(Decimal)))
            Dim average As Decimal = 0.0D
            ' The average size is a weight-weighted mean of each row's count midpoint. Rows
            ' weighing 30 kg at 71–74 and 70 kg at 80 (max 0) in a 100 kg grade give 72.5×0.3 +
            ' 80×0.7 = 77.75.
            For Each row As DataRow In sum.Rows
                Dim mmCount As String = row.NzStr("MMCount")
                Dim minCount As Integer = row.NzInt("MMCountMin")
                Dim maxCount As Integer = row.NzInt("MMCountMax")
                Dim avgCount As Decimal
                Dim percent As Decimal = 0.0D

                ' A MMCountMax of 0 means the row has a single count, so the minimum is used as it
                ' stands.
                If maxCount = 0 Then
                    avgCount = minCount
                Else
                    ' The midpoint keeps its fraction. For example, 71 and 74 give 72.5.
                    avgCount = (minCount + maxCount) / 2
                End If

                If gradeTotal <> 0 Then
                    percent = row.NzDec("PackedWeight") / gradeTotal
                End If

                average += avgCount * percent
            Next
            lblAverageSize.Text = (String.Format("{0:0.00} (avg.)", average))
        Else
            lblAverageSize.Text = String.Empty
        End If

        'MMCos
        Dim totalKgs As Decimal = 0D
        Dim totalTces As Decimal = 0D

        ' Same split as in GroupFooter1, but over every row of the grade, without the MMCos
        ' filter.
        For Each row2 In grades.GroupBy(Function(x) x("FillByWeight"))
            If CBool(row2(0)("FillByWeight")) = True Then
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(Me._sysArgs, CInt(row2(0)("PackrunId")))

                Dim _packedWeightByFill As Decimal = row2.Sum(Function(x) x.NzDec("PackedWeight"))
                _rejectTces = _packedWeightByFill / _rejectTrays
                totalKgs = totalKgs + Format(_packedWeightByFill, "#,0.00")
                totalTces = totalTces + Format(_rejectTces, "#,0.00")

                ' The running marketable totals get the unrounded values, while the labels get
                ' sums of two-decimal rounded parts, so the two can differ slightly. The totals
                ' grow with each grade footer that prints.
                _totalMarketableTces += _rejectTces
                _totalMarketableKgs += _packedWeightByFill
            Else
                totalKgs = totalKgs + Format(row2.Sum(Function(x) x.NzDec("PackedWeight")), "#,0.00")
                totalTces = totalTces + Format(row2.Sum(Function(y) y.NzDec("ProductTCEs")), "#,0.00")

                _totalMarketableTces += row2.Sum(Function(y) y.NzDec("ProductTCEs"))
                _totalMarketableKgs += row2.Sum(Function(x) x.NzDec("PackedWeight"))
            End If
        Next

        lblKGsTotal.Text = (totalKgs)
        lblTCETotal.Text = (totalTces)
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Convert.ToString turns a DBNull or Nothing value into an empty string, so the label is
        ' cleared instead of failing.
        Dim packoutReportComments As String = Convert.ToString(Me.GetCurrentColumnValue("PackoutReportComments"))
        lblPackoutReportComments.Text = packoutReportComments
    End Sub

    Private Sub SetChartData()
        ' The subreport gets the same DataTable with no DataMember or adapter, so it binds
        ' directly to the rows already loaded for this report.
        Dim reportSub = New RunPackoutReportSizeDistSub(Me._sysArgs, "", False)
        reportSub.DataSource = CType(Me.DataSource, DataTable)
        reportSub.DataMember = ""
        reportSub.DataAdapter = Nothing
        XrSubPackrunSizeData.ReportSource = reportSub
    End Sub
    Private Sub GroupHeader4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader4.BeforePrint
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
    End Sub

End Class
