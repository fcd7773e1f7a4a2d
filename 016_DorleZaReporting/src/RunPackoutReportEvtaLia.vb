' Formats a packout report bound to a DataTable by filling its cells in BeforePrint handlers. Each
' band reads the current row's grade, size, waste and marketable values with
' GetCurrentColumnValue. It then filters the whole DataSource with LINQ to sum PackedWeight, TCEs
' or PackedQuantity, and divides by the row's TotalPackedWeight or by a grade total to get
' percentages. Cells fed by several bands, such as the quantity cells whitened for waste rows, are
' set in both branches so that no value carries over from an earlier band. Non-marketable rows
' cancel the grade-total footer, and an empty match cancels the marketable footer.
Imports System.Drawing
Imports Torvovia.Core.RadExtensions
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects

Partial Public Class RunPackoutReportEvtaLia
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Detail table whose borders GroupFooter1 rewrites on each print: a bottom rule for
    ''' non-marketable lines, and only left and right outer edges for marketable ones.
    ''' </summary>
    Friend WithEvents tableDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Line share of TotalPackedWeight, set in GroupFooter1.
    ''' </summary>
    Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Line share of its grade's non-waste, non-BIN weight, set in GroupFooter1.
    ''' </summary>
    Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Grade-total cells below are filled by GroupFooter2.
    ''' </summary>
    Friend WithEvents lblGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblUnitTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAverageSizeOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Marketable or reject caption and its percentage, filled by GroupFooter4.
    ''' </summary>
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Shown or hidden per page by PageHeader_BeforePrint.
    ''' </summary>
    Friend WithEvents lblComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' Builds one grade-and-size line: it sums the non-waste PackedWeight for that pair, turns it
    ''' into two percentages, sets borders, and writes the grade-wide unit total and the line's
    ''' packed quantity.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim currentGrade As String = CType(GetCurrentColumnValue("GradeCode"), String)
        Dim currentSize As String = CType(GetCurrentColumnValue("ProductSizeCode"), String)
        ' TotalPackedWeight is read from the current row and used as the denominator for
        ' percentOfTotal.
        Dim productsWeight As Decimal = CType(GetCurrentColumnValue("TotalPackedWeight"), Decimal)
        Dim isMarketable As Boolean = CType(GetCurrentColumnValue("Marketable"), Boolean)
        Dim dt As DataTable = DataSource
        Dim percentOfTotal As Decimal = 0
        Dim percentOfGradeSize As Decimal = 0
        ' Rows.Count is used as a Boolean, so any nonzero count is True; an empty table skips the
        ' whole body and the cells keep their last text.
        If dt.Rows.Count Then
            ' Deferred query, evaluated again by Count and CopyToDataTable below.
            Dim newDT = From row In dt
                        Where row("GradeCode") = currentGrade AndAlso row("ProductSizeCode") = currentSize AndAlso Not row.NzBool("IsWaste")

            ' Grade weight with waste rows and BIN sizes left out; it is the denominator for
            ' percentOfGradeSize.
            Dim totalTotal As Decimal = (From dr In dt Where dr("GradeCode") = currentGrade AndAlso Not dr.NzBool("IsWaste") AndAlso dr("ProductSizeCode") <> "BIN").Sum(Function(dr) dr.NzDec("PackedWeight"))

            If newDT.Count Then
                ' CopyToDataTable throws on an empty sequence, which is why the Count check above
                ' guards this step.
                Dim dataFiltered As EnumerableRowCollection(Of DataRow) = newDT.CopyToDataTable.AsEnumerable()
                Dim sum1 As Decimal = dataFiltered.Sum(Function(row) _
                                                                row.NzDec("PackedWeight"))
                ' Each branch fully overwrites the borders, because the same table prints for
                ' every line and would otherwise keep the other branch's borders.
                If isMarketable = False Then
                    tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom
                    Dim cells = tableDetail.Rows.LastRow.Cells
                    For Each c As XRTableCell In cells
                        c.Borders = BorderSide.Bottom
                        If c Is cells(0) Then
                            c.Borders = c.Borders Or BorderSide.Left
                        ElseIf (c Is tableDetail.Rows.LastRow.Cells(cells.Count - 1)) Then
                            c.Borders = c.Borders Or BorderSide.Right
                        End If
                    Next
                Else
                    For Each r In tableDetail.Rows
                        For Each cl As XRTableCell In r.cells
                            cl.Borders = 0
                            If cl Is r.cells(0) Then
                                cl.Borders = cl.Borders Or BorderSide.Left
                            ElseIf cl Is r.cells(r.cells.Count - 1) Then
                                cl.Borders = cl.Borders Or BorderSide.Right
                            End If
                        Next
                    Next
                End If

                ' When the line weight is zero, both percentages stay 0. For example, 50 on the
                ' line against a TotalPackedWeight of 1000 gives 0.05.
                If sum1 <> 0 Then
                    If productsWeight = 0 Then
                        percentOfTotal = 0
                    ElseIf productsWeight <> 0 Then
                        percentOfTotal = sum1 / productsWeight
                    Else
                        percentOfTotal = 0
                    End If

                    If totalTotal <> 0 Then
                        ' Share of the grade, with BIN sizes and waste rows left out of the grade
                        ' weight. Each row's weight is summed as a decimal, so fractions are
                        ' kept. Example: 120 kg on this line out of a
                        ' 600 kg grade gives 20.00%.
                        percentOfGradeSize = sum1 / totalTotal
                    Else
                        percentOfGradeSize = 0
                    End If
                End If
                ' The percent format multiplies by 100 and keeps two decimals, so 0.05 prints as
                ' 5.00%.
                lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
                lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGradeSize)

                ' Waste lines draw the quantity cells in white, and XrTableCell8 shows the grade's
                ' total waste weight; other lines show the grade's non-waste TCEs. Both sums cover
                ' the whole grade, not only this size.
                If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
                    XrTableCell7.ForeColor = Color.White
                    XrTableCell1.ForeColor = Color.White
                    XrTableCell8.Text = Format((From dr In dt Where dr("GradeCode") = currentGrade AndAlso dr.NzBool("IsWaste")).Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")

                Else
                    XrTableCell7.ForeColor = Color.Black 'The Default from Designer
                    XrTableCell1.ForeColor = Color.Black 'The Default from Designer
                    XrTableCell8.Text = Format((From dr In dt Where dr("GradeCode") = currentGrade AndAlso Not dr.NzBool("IsWaste")).Sum(Function(s) s.NzDec("TCEs")), "#,0.00")
                End If
                ' Per-row Integer casts are summed, and the Integer result is turned into text on
                ' assignment.
                XrTableCell7.Text = dataFiltered.Sum(Function(y) CType(y("PackedQuantity"), Integer))

            End If
        End If

    End Sub

    ''' <summary>
    ''' Grade-total band. Non-marketable rows cancel it so it does not print; otherwise it writes
    ''' the grade's share of TotalPackedWeight, its average count and its unit total.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        If CType(GetCurrentColumnValue("Marketable"), Boolean) = False Then
            e.Cancel = True
        Else
            Dim currentGrade As String = CType(GetCurrentColumnValue("GradeCode"), String)
            Dim productsWeight As Decimal = CType(GetCurrentColumnValue("TotalPackedWeight"), Decimal)
            lblGrade.Text = String.Format("Total {0}", GetCurrentColumnValue("GradeDescription"))
            Dim dt As DataTable = DataSource
            Dim totalGrade As Decimal = 0

            If dt.Rows.Count Then
                ' Unlike GroupFooter1, this filter keeps waste rows and every size of the grade.
                Dim newDT = From row In dt
                            Where row("GradeCode") = currentGrade

                If newDT.Count Then
                    Dim dtFiltered = newDT.CopyToDataTable()
                    Dim dataFiltered As EnumerableRowCollection(Of DataRow) = dtFiltered.AsEnumerable()
                    Dim sum1 = dataFiltered.Sum(Function(row) _
                                                   row.NzDec("PackedWeight"))

                    If sum1 <> 0 Then
                        If productsWeight <> 0 Then
                            totalGrade = sum1 / productsWeight
                        Else
                            totalGrade = 0
                        End If
                    End If
                    ' Fixed at 100.00%, since the band covers the grade's whole weight.
                    lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)

                    lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", totalGrade)

                    If CType(GetCurrentColumnValue("Marketable"), Boolean) = True Then

                        ' The columns are added to the fresh table from CopyToDataTable, so the
                        ' bound DataSource is left unchanged.
                        dtFiltered.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                        dtFiltered.Columns.Add(New DataColumn("Average", GetType(Decimal)))
                        ' Weight-weighted average count. For example, a 65–66 row (65.5) and a
                        ' count-70 row (max 0) weighing 20 each, with sum1 = 40, give 65.5 × 0.5 +
                        ' 70 × 0.5 = 67.75.
                        Dim totalAverageSize As Decimal = 0
                        For Each dr As DataRow In dtFiltered.Rows
                            Dim mmCount As String = dr.NzStr("MMCount")
                            Dim mmCountMin As Integer = dr.NzInt("MMCountMin")
                            Dim mmCountMax As Integer = dr.NzInt("MMCountMax")
                            Dim averageMMCount As Decimal

                            ' A zero maximum means the size has a single count, so the minimum is
                            ' used alone; otherwise the midpoint is kept as a decimal, so 65 and 66
                            ' give 65.5.
                            If mmCountMax = 0 Then
                                averageMMCount = mmCountMin
                            Else
                                averageMMCount = (mmCountMin + mmCountMax) / 2D
                            End If

                            Dim average As Decimal = 0

                            ' A zero grade weight gives every row a share of 0, so the average
                            ' prints 0.00.
                            If sum1 <> 0 Then
                                average = dr.NzDec("PackedWeight") / sum1
                            End If

                            totalAverageSize += averageMMCount * average
                        Next
                        lblAverageSizeOfGrade.Text = String.Format("{0:0.00}", totalAverageSize)
                    Else
                        lblAverageSizeOfGrade.Text = String.Empty
                    End If

                    ' Waste rows show the grade's total PackedWeight, and others its total TCEs.
                    ' Both sums run over every row of the grade whatever its waste flag, in step
                    ' with the Weight or T/Es caption that GroupHeader4 sets.
                    If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
                        Dim tableFiltered = From dr In dt Where dr("GradeCode") = GetCurrentColumnValue("GradeCode")
                        lblUnitTotal.Text = Format(tableFiltered.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")
                    Else
                        Dim tableFiltered = From dr In dt Where dr("GradeCode") = GetCurrentColumnValue("GradeCode")
                        lblUnitTotal.Text = Format(tableFiltered.Sum(Function(y) y.NzDec("TCEs")), "#,0.00")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Convert.ToString turns DBNull into an empty string, so a missing comment prints as a
        ' blank label.
        Dim comment As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))
        lblPackoutReportComments.Text = comment
    End Sub

    ''' <summary>
    ''' Sets the unit column's caption to "Weight" for waste rows and "T/Es" otherwise, matching
    ''' what the footers sum into that column. XrTableCell13 is whitened in step with the footer
    ''' cells.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader4.BeforePrint
        If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
            XrTableCell13.ForeColor = Color.White
            XrTableCell14.Text = "Weight"
        Else
            XrTableCell13.ForeColor = Color.Black 'The Default from Designer
            XrTableCell14.Text = "T/Es"
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
    End Sub

    ''' <summary>
    ''' Totals all rows that share the current row's Marketable flag and gives their share of
    ''' TotalPackedWeight. The band is cancelled when no row matches, though the unit cell below is
    ''' still filled.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim isMarketable As Boolean = CType(GetCurrentColumnValue("Marketable"), Boolean)
        Dim productsWeight As Decimal = CType(GetCurrentColumnValue("TotalPackedWeight"), Decimal)
        lblMarketable.Text = If(CType(GetCurrentColumnValue("Marketable"), Boolean) = True, "Total Marketable Fruit", "Total Rejects")
        Dim MarketablePercent As Decimal = 0
        ' DirectCast requires DataSource to be a DataTable; the filter compares each row's
        ' Marketable value with the current row's.
        Dim filteredDT = From dr In DirectCast(DataSource, DataTable)
                         Where dr("Marketable") = isMarketable

        If filteredDT.Count > 0 Then
            Dim t = filteredDT.CopyToDataTable.AsEnumerable
            Dim total = t.Sum(Function(row) row.NzDec("PackedWeight"))
            If total <> 0 Then
                If productsWeight = 0 Then
                    MarketablePercent = 0
                ElseIf productsWeight <> 0 Then
                    MarketablePercent = total / productsWeight
                Else
                    MarketablePercent = 0
                End If
            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", MarketablePercent)
        Else
            e.Cancel = True
        End If

        Dim data As EnumerableRowCollection(Of DataRow)

        ' Table-wide unit total: the PackedWeight of every waste row, or the TCEs of every
        ' non-waste row, across all grades and both marketable groups.
        If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
            XrTableCell2.ForeColor = Color.White
            data = From x In DirectCast(DataSource, DataTable) Where x.NzBool("isWaste")
            XrTableCell29.Text = Format(data.Sum(Function(x) x.NzDec("PackedWeight")), "#,0.00")
        Else
            XrTableCell2.ForeColor = Color.Black
            data = From x In DirectCast(DataSource, DataTable) Where Not x.NzBool("isWaste")
            XrTableCell29.Text = Format(data.Sum(Function(x) x.NzDec("TCEs")), "#,0.00")
        End If
    End Sub


    Private Sub PageHeader_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        ' The label is hidden on pages that find no comment and shown again on pages that have
        ' one.
        If IsDBNull(GetCurrentColumnValue("Comments")) OrElse CType(GetCurrentColumnValue("Comments"), String) = "" Then
            Me.lblComment.Visible = False
        Else
            Me.lblComment.Visible = True
        End If
    End Sub

End Class
