' Fills the per-size and per-grade footer rows of a packout report from the report's own DataTable
' as each band prints. Each footer handler reads grade, size, packrun weight and marketable flag
' from the current row, filters the whole table again with LINQ for matching rows, and writes
' percentages, weights, TCEs and tray counts into label cells. Fill-by-weight rows get TCEs by
' dividing packed weight by a per-packrun weight from ReportHelper, while other rows sum their
' stored ProductTCEs. The grade footer also adds into class-level marketable totals, so those
' totals grow with every grade footer that prints.
Imports System.Drawing.Printing
Imports Torvovia.Core

Partial Public Class RunPackoutReportDalvaTroIxrolio
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Detail table whose borders the size footer rewrites, so a border change here affects every
    ''' later detail row until the next footer resets it.
    ''' </summary>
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
    ''' Scratch values shared by both footers and overwritten for each fill-by-weight group, so they
    ''' only hold the last group's result.
    ''' </summary>
    Private _rejectTces As Decimal
    Private _rejectTrays As Decimal

    ''' <summary>
    ''' Runs once per size within a grade and computes that size's share of the packrun and of its
    ''' grade from all matching rows in the DataSource, not just the band's own rows.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupFooter1.BeforePrint
        ' Values come from the row current when the footer prints; a DBNull in any of these four
        ' columns makes the conversion throw.
        Dim gradeCode = CStr(GetCurrentColumnValue("GradeCode"))
        Dim productSize = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim packrunTotalWeight = CDec(GetCurrentColumnValue("TotalPackedWeight"))
        Dim marketable = CBool(GetCurrentColumnValue("Marketable"))

        Dim ds = CType(DataSource, DataTable)

        Dim totalTrayPercent As Decimal = 0
        Dim totalGradePercent As Decimal = 0

        ' Exiting early leaves every label with the text from the previous footer.
        If ds.Rows.Count = 0 Then Exit Sub

        Dim sizeRows = ds.AsEnumerable().Where(Function(dr) dr.NzStr("ProductSizeCode") = productSize And dr.NzStr("GradeCode") = gradeCode)
        ' The grade share divides by packed weight summed across every size of this grade.
        Dim marketableTotals = ds.AsEnumerable().Where(Function(dr) dr.NzStr("GradeCode") = gradeCode).Sum(Function(dr) dr.NzDec("PackedWeight"))
        Dim grandTotalWtInGroup As Decimal = 0

        ' CopyToDataTable throws on an empty sequence, so this check must stay ahead of it.
        If sizeRows.Count = 0 Then Exit Sub

        Dim dt As DataTable = sizeRows.CopyToDataTable()
        grandTotalWtInGroup = dt.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

        ' Non-marketable sizes close the table with a bottom line on the last row, while
        ' marketable ones clear every cell back to left and right edges only, undoing any earlier
        ' bottom line.
        If Not marketable Then
            'Draw a line under row
            tableDetail.Borders = tableDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom
            Dim cells = tableDetail.Rows.LastRow.Cells

            For Each cell As DevExpress.XtraReports.UI.XRTableCell In cells
                cell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom

                If cell Is cells(0) Then
                    cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                ElseIf cell Is tableDetail.Rows.LastRow.Cells(cells.Count - 1) Then
                    cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                End If
            Next
        Else
            For Each row In tableDetail.Rows
                For Each cell As DevExpress.XtraReports.UI.XRTableCell In row.cells
                    cell.Borders = DevExpress.XtraPrinting.BorderSide.None

                    If cell Is row.cells(0) Then
                        cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                    ElseIf cell Is row.cells(row.cells.Count - 1) Then
                        cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                    End If
                Next
            Next

        End If

        ' With zero size weight both shares stay 0. Example: size 250 kg, packrun 1000 kg, grade
        ' 500 kg gives 25.00% of total and 50.00% of grade, since the % format multiplies by 100.
        If grandTotalWtInGroup <> 0 Then

            'NOTE HAD TO CHANGE THIS TO AVOID DIVIDE BY ZERO
            If packrunTotalWeight = 0 Then
                totalTrayPercent = 0
            ElseIf packrunTotalWeight <> 0 Then
                totalTrayPercent = grandTotalWtInGroup / packrunTotalWeight
            Else
                totalTrayPercent = 0
            End If

            If marketableTotals <> 0 Then
                totalGradePercent = grandTotalWtInGroup / marketableTotals
            Else
                totalGradePercent = 0
            End If

        End If

        lblPercentOfTotal.Text = String.Format("{0:0.00%}", totalTrayPercent)
        lblPercentOfGrade.Text = String.Format("{0:0.00%}", totalGradePercent)

        'Update TCE's / Rejects - tcesdetail
        'changes/fixes for sum TCEs to be recalculated based on the packrun weight break down 

        Dim detailRows = ds.AsEnumerable().Where(Function(dr) dr.NzStr("ProductSizeCode") = productSize And dr.NzStr("GradeCode") = gradeCode)
        Dim rejectsTces@
        Dim rejectsKgs@


        ' Rows split on FillByWeight, so a size can yield up to two groups whose values are added
        ' together.
        For Each gf In detailRows.GroupBy(Function(x As DataRow) x("FillByWeight"))


            If gf.ElementAtOrDefault(0)("FillByWeight") Then


                ' Only the first row's PackrunId is looked up, so its weight divides the whole
                ' group; for example, 480 kg over 12 gives 40.00 TCEs.
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, gf.ElementAtOrDefault(0)("PackrunId"))

                Dim grossKgsPerGradeCode = gf.Sum(Function(x) x.NzDec("PackedWeight"))
                _rejectTces = grossKgsPerGradeCode / _rejectTrays

                ' Format rounds each group's value to two places as text, which is converted back
                ' to Decimal before adding, so the sum is of rounded parts.
                rejectsTces += Format(_rejectTces, "#,0.00")
                rejectsKgs += Format(grossKgsPerGradeCode, "#,0.00")
            Else

                rejectsTces += Format(gf.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
                rejectsKgs += Format(gf.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")

            End If


        Next

        ' The Decimal becomes text with its default format, so the two-place pattern is not kept
        ' in the label.
        lblTCEsdetail.Text = rejectsTces
        lblKgsDetail.Text = rejectsKgs

        'Update Trays
        Dim countTrays = ds.AsEnumerable().Where(Function(dr) dr.NzStr("ProductSizeCode") = productSize And dr.NzStr("GradeCode") = gradeCode)
        ' Tray count sums PackedQuantity for the same size and grade rows; a DBNull value makes
        ' CInt throw.
        XrTableCell7.Text = countTrays.Sum(Function(y) CInt(y("PackedQuantity")))


    End Sub

    ''' <summary>
    ''' Grade total footer; non-marketable grades cancel the band so nothing prints for them.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupFooter2.BeforePrint
        If Not CBool(GetCurrentColumnValue("Marketable")) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim gradeCode = CStr(GetCurrentColumnValue("GradeCode"))
        Dim packrunTotalWeight = CDec(GetCurrentColumnValue("TotalPackedWeight"))

        Dim ds = CType(DataSource, DataTable)
        Dim avgPercent As Decimal = 0

        If ds.Rows.Count = 0 Then Exit Sub

        ' Rows are picked by the MarketState text, not the Marketable flag used to cancel the
        ' band.
        Dim marketableRowsForGrade = ds.AsEnumerable().
            Where(Function(s) s.NzStr("MarketState") = "Marketable" And s("GradeCode") = gradeCode)
        If marketableRowsForGrade.Count = 0 Then Exit Sub

        Dim dt = marketableRowsForGrade.CopyToDataTable()

        Dim grandTotalWtInGroup = dt.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

        If grandTotalWtInGroup <> 0 Then
            If packrunTotalWeight <> 0 Then
                avgPercent = grandTotalWtInGroup / packrunTotalWeight
            Else
                avgPercent = 0
            End If
        End If

        ' Every row in the filter belongs to this grade, so its share of the grade is shown as a
        ' fixed 100%.
        lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
        lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", avgPercent)

        If CBool(Me.GetCurrentColumnValue("Marketable")) Then
            Dim mmcount As Decimal
            Dim mmcountMin As Integer
            Dim mmcountMax As Integer
            Dim avg As Decimal
            ' The added columns widen only the local copy, not the report's DataSource.
            dt.Columns.Add(New DataColumn("AverageMMCount", GetType(System.Decimal)))
            dt.Columns.Add(New DataColumn("Average", GetType(System.Decimal)))
            For Each row As DataRow In dt.Rows
                row.NzStr("MMCount")
                mmcountMin = row.NzInt("MMCountMin")
                mmcountMax = row.NzInt("MMCountMax")
                ' A zero maximum means the size has a single count, so the minimum is used alone.
                If mmcountMax = 0 Then
                    mmcount = mmcountMin
                Else
                    ' The midpoint keeps its fraction, so 61 and 64 give 62.5.
                    mmcount = (mmcountMin + mmcountMax) / 2
                End If
                Dim perc As Decimal = 0

                If grandTotalWtInGroup <> 0 Then
                    perc = row.NzDec("PackedWeight") / grandTotalWtInGroup
                End If
                ' Each count is weighted by its share of grade weight. Example: 20 kg at count 60
                ' and 20 kg at 61 to 64 give 60 × 0.5 + 62.5 × 0.5 = 61.25, shown as "61.25
                ' (avg.)".
                avg = avg + (mmcount * perc)

            Next
            lblAverageSize.Text = String.Format("{0:0.00} (avg.)", avg)
        Else
            lblAverageSize.Text = ""
        End If


        'Update TCE's / Rejects breaked by flag TCE yes no / yes by traysw.packedwieghts others sum of tcechildren 
        ' Group the rows by "FillByWeight"
        Dim groupedData = marketableRowsForGrade.GroupBy(Function(x As DataRow) x("FillByWeight"))

        Dim totalGroupKgs As Decimal = 0
        Dim totalGroupTces As Decimal = 0

        ' Loop through each group (FillByWeight = True or False)
        For Each group In groupedData
            'rejects
            If group.ElementAtOrDefault(0)("FillByWeight") Then

                ' Same per-packrun divisor as the size footer, taken from the group's first row
                ' only.
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, group.ElementAtOrDefault(0)("PackrunId"))
                Dim grossKgsPerGradeCode = group.Sum(Function(x) x.nzdec("PackedWeight"))

                _rejectTces = grossKgsPerGradeCode / _rejectTrays

                ' Label totals add two-place rounded values, while the class totals below take
                ' unrounded ones, so the two can differ in the last digit.
                totalGroupKgs += Format(grossKgsPerGradeCode, "#,0.00")
                totalGroupTces += Format(_rejectTces, "#,0.00")

                'receive rejects
                _totalMarketableTces += _rejectTces
                ' Class-level totals are never reset here, so they keep adding across every
                ' marketable grade footer in the run.
                _totalMarketableKgs += grossKgsPerGradeCode
            Else
                'marketable
                totalGroupKgs += Format(group.Sum(Function(x) x.nzdec("PackedWeight")), "#,0.00")
                totalGroupTces += Format(group.Sum(Function(y) y.nzdec("ProductTCEs")), "#,0.00")
                _totalMarketableTces += group.Sum(Function(y) y.nzdec("ProductTCEs"))
                _totalMarketableKgs += group.Sum(Function(x) x.nzdec("PackedWeight"))
            End If
        Next

        'Display the totals combined for both True and False groups
        lblKGsTotal.Text = totalGroupKgs
        lblTCETotal.Text = totalGroupTces

    End Sub

    ''' <summary>
    ''' Convert.ToString turns a DBNull comment into an empty string instead of throwing.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportFooter.BeforePrint
        'Footer Comments
        Dim comments = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))

        'Display
        lblPackoutReportComments.Text = comments
    End Sub
    Private Sub SetChartData()

        'This is the chart that displays under 'Packrun Summary'
        Dim sizeDist As New RunPackoutReportSizeDistSub(_sysArgs, "Packrun Summary", True)
        ' The sub-report shares the same DataTable; clearing DataMember and DataAdapter makes it
        ' bind to that table directly.
        sizeDist.DataSource = CType(DataSource, System.Data.DataTable)
        sizeDist.DataMember = ""
        sizeDist.DataAdapter = Nothing
        XrSubPackrunSizeData.ReportSource = sizeDist
    End Sub

    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupHeader4.BeforePrint

    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupHeader1.BeforePrint


    End Sub
End Class
