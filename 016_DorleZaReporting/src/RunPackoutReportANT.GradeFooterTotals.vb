' Fills the group-footer and report-footer bands of the packout report with totals computed from
' the report's own DataTable source. Each footer's BeforePrint handler reads the current group's
' key values through GetCurrentColumnValue, filters the whole table again with LINQ to the
' matching rows, and writes sums and percentages into labels. The inner footer totals one grade,
' size and handling-unit combination. The grade footer totals a whole grade, computes a
' weight-weighted average size, and adds its figures to the class-level _totalMarketableTces and
' _totalMarketableKgs fields, so those fields grow once for each printed marketable grade footer.
Imports System.Drawing.Printing
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class RunPackoutReportANT
    Inherits DevExpress.XtraReports.UI.XtraReport


    ''' <summary>
    ''' Totals the rows sharing the current grade, size and handling unit, and restyles the detail
    ''' table's borders depending on whether the group is marketable.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim gradeCode As String = GetCurrentColumnValue("GradeCode")
        Dim sizeCode As String = GetCurrentColumnValue("ProductSizeCode")
        Dim handlingUnitCode As String = GetCurrentColumnValue("HandlingUnitCode")
        Dim totalPackedWeight As Decimal = GetCurrentColumnValue("TotalPackedWeight")
        Dim isMarketable As Boolean = GetCurrentColumnValue("Marketable")
        ' The cast requires DataSource to be a DataTable, because every total below is recomputed
        ' from the full table rather than from the band's own rows.
        Dim dt As DataTable = CType(DataSource, DataTable)

        Dim alertGradeDetailPercent As Decimal = 0.0
        Dim alertGradeTotalPercent As Decimal = 0.0

        If dt.Rows.Count <> 0 Then
            ' query holds the rows of this exact grade, size and handling-unit group, while summ
            ' widens the match to the whole grade so the group can be expressed as a share of its
            ' grade.
            Dim query = From row In dt
                        Where row.Field(Of String)("GradeCode") = gradeCode And
                                row.Field(Of String)("ProductSizeCode") = sizeCode And
                                row.Field(Of String)("HandlingUnitCode") = handlingUnitCode
                        Select row

            Dim summ = From row In dt
                        Where row.Field(Of String)("GradeCode") = gradeCode
                        Select row


            Dim gradeWeightTotal As Decimal = summ.Sum(Function(dr) dr.NzDec("PackedWeight"))

            If query.Count <> 0 Then
                Dim actualWeightTotal As Decimal = query.Sum(Function(row) row.NzDec("PackedWeight"))

                ' Non-marketable groups close the table with a bottom border on the last row,
                ' while marketable groups clear every cell to side borders only, leaving the rows
                ' open.
                If Not isMarketable Then

                    tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom

                    Dim cellsC = tableDetail.Rows.LastRow.Cells
                    For Each tableCell As XRTableCell In cellsC
                        tableCell.Borders = BorderSide.Bottom
                        ' Cells are matched by reference, so in a one-cell row only the first
                        ' branch runs and that cell gets Left but no Right border.
                        If tableCell Is cellsC(0) Then
                            tableCell.Borders = tableCell.Borders Or BorderSide.Left
                        ElseIf (tableCell Is tableDetail.Rows.LastRow.Cells(cellsC.Count - 1)) Then
                            tableCell.Borders = tableCell.Borders Or BorderSide.Right
                        End If
                    Next
                Else
                    For Each tableRow In tableDetail.Rows
                        For Each tableCell As XRTableCell In tableRow.cells
                            tableCell.Borders = BorderSide.None
                            If tableCell Is tableRow.cells(0) Then
                                tableCell.Borders = tableCell.Borders Or BorderSide.Left
                            ElseIf (tableCell Is tableRow.cells(tableRow.cells.Count - 1)) Then
                                tableCell.Borders = tableCell.Borders Or BorderSide.Right
                            End If
                        Next

                    Next
                End If


                ' When the group weighs nothing, both percentages stay 0. Otherwise, for example,
                ' 200 kg in a grade of 500 kg out of 1000 kg total shows 20.00% of total and
                ' 40.00% of grade.
                If actualWeightTotal <> 0 Then

                    If totalPackedWeight = 0 Then
                        alertGradeDetailPercent = 0
                    ElseIf totalPackedWeight <> 0 Then
                        alertGradeDetailPercent = actualWeightTotal / totalPackedWeight
                    Else
                        alertGradeDetailPercent = 0
                    End If
                    If gradeWeightTotal <> 0 Then
                        alertGradeTotalPercent = actualWeightTotal / gradeWeightTotal
                    Else
                        alertGradeTotalPercent = 0
                    End If
                End If

                lblPercentOfTotal.Text = String.Format("{0:0.00%}", alertGradeDetailPercent)
                lblPercentOfGrade.Text = String.Format("{0:0.00%}", alertGradeTotalPercent)

                Dim TCETotal As Decimal = 0.0
                Dim KGTotal As Decimal = 0.0
                Dim query1 = From row In dt
                    Where
                        row.Field(Of String)("GradeCode") = gradeCode And
                        row.Field(Of String)("ProductSizeCode") = sizeCode And
                        row.Field(Of String)("HandlingUnitCode") = handlingUnitCode
                    Select row

                ' Rows are split by their FillByWeight flag, so a group can contribute one
                ' weight-based and one column-based TCE figure.
                For Each rowQ In query1.GroupBy(Function(x) x("FillByWeight"))

                    If CBool(rowQ(0)("FillByWeight")) = True Then ' added for header grade
                        ' For fill-by-weight rows, TCEs are derived by dividing the packed weight
                        ' by a per-packrun figure fetched using the PackrunId of the group's first
                        ' row, instead of reading ProductTCEs.
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(rowQ(0)("PackrunId")))
                        Dim rowT = rowQ.Sum(Function(x) x.NzDec("PackedWeight"))
                        _rejectTces = rowT / _rejectTrays


                        ' Format rounds each part to two decimals as text, and the addition
                        ' converts it back to Decimal, so the footer shows a sum of rounded parts.
                        TCETotal += Format(_rejectTces, "#,0.00")
                        KGTotal += Format(rowT, "#,0.00")

                    Else

                        TCETotal += Format(rowQ.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
                        KGTotal += Format(rowQ.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")

                    End If

                Next

                lblTCEsdetail.Text = TCETotal
                lblKgsDetail.Text = KGTotal

                ' The packed quantity is summed over the same group rows as the weights, using
                ' integer values.
                XrTableCell7.Text = (From row In query
                    Select row.NzInt("PackedQuantity")).Sum()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints only for marketable grades and computes the grade's share of total weight, its
    ''' average size, and its KG and TCE totals.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
        Handles GroupFooter2.BeforePrint

        Dim isMarketable As Boolean = GetCurrentColumnValue("Marketable")
        If Not isMarketable Then
            ' Cancelling suppresses the whole band, so non-marketable grades add nothing to the
            ' running marketable totals further down.
            e.Cancel = True
            Exit Sub
        End If

        Dim gradeCode As String = GetCurrentColumnValue("GradeCode")
        Dim totalPackedWeight As Decimal = GetCurrentColumnValue("TotalPackedWeight")

        Dim dt As DataTable = CType(DataSource, DataTable)
        Dim alertGradeTotalPercent As Decimal = 0.0


        If dt.Rows.Count <> 0 Then
            Dim query = From row In dt
                        Where
                            row.Field(Of String)("GradeCode") = gradeCode
                        Select row

            If query.Count <> 0 Then
                ' The matching rows are copied into a separate table, so columns can be added
                ' without changing the report's data source.
                Dim copy As DataTable = query.CopyToDataTable()
                Dim gradeWeightTotal As Decimal = copy.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

                If gradeWeightTotal <> 0 Then
                    If totalPackedWeight <> 0 Then
                        alertGradeTotalPercent = gradeWeightTotal / totalPackedWeight
                    Else
                        alertGradeTotalPercent = 0
                    End If
                End If

                ' The grade is always 100% of itself, so this label is fixed rather than computed.
                lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
                lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", alertGradeTotalPercent)

                If GetCurrentColumnValue("Marketable") Then
                    copy.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                    copy.Columns.Add(New DataColumn("Average", GetType(Decimal)))
                    Dim totalSum As Decimal = 0
                    ' Each row's size midpoint is weighted by its share of grade weight. For
                    ' example, rows of 30–33 at 60 kg and 40 (max 0) at 40 kg give 31.5×0.6 +
                    ' 40×0.4 = 34.90 (avg.).
                    For Each row As DataRow In copy.Rows
                        Dim mmCount = row.NzStr("MMCount")
                        Dim mmCountMin = row.NzInt("MMCountMin")
                        Dim mmCountMax = row.NzInt("MMCountMax")
                        Dim averageMMCount As Decimal
                        ' A zero maximum marks a single size, so the minimum alone is used as the
                        ' midpoint.
                        If mmCountMax = 0 Then
                            averageMMCount = mmCountMin
                        Else
                            ' The result keeps its fraction. For example, 30 and 33 give 31.5,
                            ' and 30 and 31 give 30.5.
                            averageMMCount = (mmCountMin + mmCountMax) / 2
                        End If

                        Dim average As Decimal = 0

                        If gradeWeightTotal <> 0 Then average = row.NzDec("PackedWeight") / gradeWeightTotal
                        totalSum += averageMMCount * average
                    Next
                    lblAverageSize.Text = String.Format("{0:0.00} (avg.)", totalSum)
                Else
                    lblAverageSize.Text = String.Empty

                End If
                Dim KGTotal As Decimal = 0.0
                Dim TCETotal As Decimal = 0.0

                For Each rowQ In query.GroupBy(Function(x) x("FillByWeight"))
                    If CBool(rowQ(0)("FillByWeight")) = True Then ' added for header grade
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(rowQ(0)("PackrunId")))
                        Dim rowT As Decimal = rowQ.Sum(Function(x) x.NzDec("PackedWeight"))
                        _rejectTces = rowT / _rejectTrays

                        KGTotal += Format(rowT, "#,0.00")

                        TCETotal += Format(_rejectTces, "#,0.00")

                        ' The class-level running totals receive unrounded values, while the
                        ' labels here show sums of values rounded to two decimals, so the two can
                        ' differ slightly.
                        _totalMarketableTces += _rejectTces
                        _totalMarketableKgs += rowT

                    Else
                        KGTotal += Format(rowQ.Sum(Function(x) x.NzDec("PackedWeight")), "#,0.00")
                        TCETotal += Format(rowQ.Sum(Function(y) y.NzDec("ProductTCEs")), "#,0.00")

                        _totalMarketableTces += rowQ.Sum(Function(y) y.NzDec("ProductTCEs"))
                        _totalMarketableKgs += rowQ.Sum(Function(x) x.NzDec("PackedWeight"))
                    End If

                Next

                lblKGsTotal.Text = KGTotal
                lblTCETotal.Text = TCETotal

            End If


        End If


    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
        Handles ReportFooter.BeforePrint
        ' Convert.ToString turns Nothing or DBNull into an empty string, so a missing comment
        ' leaves the label blank instead of failing.
        Dim comments As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))

        lblPackoutReportComments.Text = comments


    End Sub

    ''' <summary>
    ''' Builds the size-distribution subreport over the same DataTable and attaches it to the
    ''' subreport control, so both present one data set.
    ''' </summary>
    Private Sub SetChartData()
        Dim subRep As New RunPackoutReportSizeDistSub(_sysArgs, "", False)
        subRep.DataSource = CType(DataSource, DataTable)
        subRep.DataMember = ""
        subRep.DataAdapter = Nothing
        XrSubPackrunSizeData.ReportSource = subRep


    End Sub

    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
        Handles GroupHeader4.BeforePrint

    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
        Handles GroupHeader1.BeforePrint
    End Sub
End Class
