' Fills the summary rows of a packout report, using the whole bound DataTable rather than only the
' current group. The first group footer totals the non-marketable rows. The second group footer
' totals the marketable rows and works out a weight-weighted average size. Both footers turn
' fill-by-weight rows into TCEs with the same division, storing the result in the shared reject
' fields. The second footer also adds to the marketable running totals. The report footer prints
' the comments column, and SetChartData binds a size-distribution subreport to the same table.
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class RunPackoutReportDalvaTroDorviVia
    Inherits DevExpress.XtraReports.UI.XtraReport

    ' declare memeber variables

    Dim _rejectTces As Decimal
    ''' <summary>
    ''' Holds the divisor returned by ReportHelper for the latest fill-by-weight group, while
    ''' _rejectTces holds its quotient; both footers overwrite these fields on each such group.
    ''' </summary>
    Dim _rejectTrays As Decimal

    ''' <summary>
    ''' These table and cell controls are the targets the footer handlers write their totals,
    ''' percentages and borders into.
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
    ''' Runs before the first group footer prints. The totals come from every row of the DataSource,
    ''' so the same figures are produced whichever group is current; only the borders depend on the
    ''' current row's Marketable flag.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As System.Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim grade As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim size As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim handUnit As String = CStr(GetCurrentColumnValue("HandlingUnitCode"))
        Dim totGradePackedWeight As Decimal = CDec(GetCurrentColumnValue("TotalPackedWeight"))
        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim dtDetails As DataTable = CType(DataSource, DataTable)

        Dim PercentOfTotal As Decimal = 0
        Dim PercentOfGrade As Decimal = 0

        If dtDetails.Rows.Count <> 0 Then

            ' Non-marketable rows form the footer's row set, while TotalWeight sums the packed
            ' weight of the marketable rows only.
            Dim totalRow = From row In dtDetails Where row.Field(Of Boolean)("Marketable") = False

            Dim TotalWeight = (From dr In dtDetails Where dr.Field(Of Boolean)("Marketable") = True Select NzDec(dr, "PackedWeight")).Sum

            If totalRow.Count() <> 0 Then
                Dim totalWeightHandUnit = (From row In totalRow Select NzDec(row, "PackedWeight")).Sum
                If Not marketable Then
                    ' For a non-marketable group, the last detail row is closed with a bottom
                    ' border and the end cells keep their left and right edges. Otherwise every
                    ' row's borders are cleared to just the outer sides.
                    Me.tableDetail.Borders = tableDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom
                    For Each c As DevExpress.XtraReports.UI.XRTableCell In Me.tableDetail.Rows.LastRow.Cells
                        c.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                        If c Is Me.tableDetail.Rows.LastRow.Cells(0) Then
                            c.Borders = c.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                        ElseIf c Is Me.tableDetail.Rows.LastRow.Cells(Me.tableDetail.Rows.LastRow.Cells.Count - 1) Then
                            c.Borders = c.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                        End If
                    Next
                Else
                    For Each r In Me.tableDetail.Rows
                        For Each c As DevExpress.XtraReports.UI.XRTableCell In r.cells
                            c.Borders = DevExpress.XtraPrinting.BorderSide.None
                            If c Is r.cells(0) Then
                                c.Borders = c.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                            ElseIf c Is r.cells(r.cells.Count - 1) Then
                                c.Borders = c.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                            End If
                        Next
                    Next
                End If

                ' PercentOfTotal divides the non-marketable weight by the group's
                ' TotalPackedWeight, and PercentOfGrade divides it by the marketable weight. Both
                ' stay 0 when a divisor is zero, e.g. 50 kg against 1000 kg shows 5.00%.
                If totalWeightHandUnit <> 0D Then
                    If totGradePackedWeight = 0D Then
                        PercentOfTotal = 0D
                    ElseIf totGradePackedWeight <> 0D Then
                        PercentOfTotal = totalWeightHandUnit / totGradePackedWeight
                    Else
                        PercentOfTotal = 0D
                    End If

                    If TotalWeight <> 0D Then
                        PercentOfGrade = totalWeightHandUnit / TotalWeight
                    Else
                        PercentOfGrade = 0D
                    End If
                End If

                Me.lblPercentOfTotal.Text = String.Format("{0:0.00%}", PercentOfTotal)
                Me.lblPercentOfGrade.Text = String.Format("{0:0.00%}", PercentOfGrade)

                ' Calculate TCEs for Aggregate rows
                Dim aggRows = From row In dtDetails Where row.Field(Of Boolean)("IsAggregated") = True

                Dim tces As Decimal = 0
                Dim kgs As Decimal = 0
                ' Aggregated rows are split by FillByWeight, and the first row of each split
                ' supplies the flag and PackrunId.
                For Each agg In aggRows.GroupBy(Function(x) x("FillByWeight"))
                    If CBool(agg(0)("FillByWeight")) Then
                        ' A fill-by-weight group's TCEs are its packed weight divided by the
                        ' helper's value. With 400 kg and a return of 32, that gives 12.5.
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, agg(0)("PackrunId"))

                        ' PackedWeight is already in trays as a Kg ex. 12.5 Trays * 32kgs
                        Dim aggPackedWeight = (agg.Select(Function(x) NzDec(x, "PackedWeight")).Sum)
                        _rejectTces = aggPackedWeight / _rejectTrays

                        ' Each amount is rounded through a "#,0.00" string before being added back
                        ' into the Decimal total.
                        tces += Format(_rejectTces, "#,0.00")
                        kgs += Format(aggPackedWeight, "#,0.00")

                    Else
                        ' Accumulate total TCEs & Kgs for Weight-based Aggregate rows
                        tces += Format(agg.Select(Function(s) NzDec(s, "ProductTCEs")).Sum(), "#,0.00")
                        kgs += Format(agg.Select(Function(y) NzDec(y, "PackedWeight")).Sum(), "#,0.00")

                    End If
                Next

                Me.lblTCEsdetail.Text = tces
                Me.lblKgsDetail.Text = kgs

                ' The quantity cell shows the summed PackedQuantity of the non-marketable rows.
                Me.XrTableCell7.Text = (From y In totalRow Select NzInt(y, "PackedQuantity")).Sum
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs before the second group footer and cancels printing when the current row is not
    ''' marketable, so this footer only totals marketable groups.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As System.Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

        If CBool(GetCurrentColumnValue("Marketable")) = False Then
            e.Cancel = True
            Return
        End If

        Dim grade As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim totGradePackedWeight As Decimal = CDec(GetCurrentColumnValue("TotalPackedWeight"))
        Dim dtDetails As DataTable = CType(DataSource, DataTable)
        Dim PercentOfTotal As Decimal = 0

        If dtDetails.Rows.Count <> 0 Then

            ' Only marketable rows take part. They are copied into a new DataTable so the extra
            ' columns added below do not change the DataSource.
            Dim detailRows = From row In dtDetails Where row.Field(Of Boolean)("Marketable") = True

            If detailRows.Count() <> 0 Then

                Dim dt = detailRows.CopyToDataTable
                Dim SumPackedWeight = (From row In dt Select NzDec(row, "PackedWeight")).Sum

                If SumPackedWeight <> 0D Then
                    If totGradePackedWeight <> 0D Then
                        PercentOfTotal = SumPackedWeight / totGradePackedWeight
                    Else
                        PercentOfTotal = 0D
                    End If
                End If

                ' The grade-total percentage is always printed as 100.00%, and the total
                ' percentage is the marketable weight over the group's TotalPackedWeight.
                Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
                Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", PercentOfTotal)

                If CBool(GetCurrentColumnValue("Marketable")) = True Then
                    dt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                    dt.Columns.Add(New DataColumn("Average", GetType(Decimal)))
                    Dim averageMMCount As Decimal = 0
                    ' The average size is weighted by each row's share of the marketable weight.
                    ' The size point is the min-max midpoint, or the min when the max is 0. E.g.
                    ' 30–31 at 300 kg and 40 at 100 kg give 30.5×0.75 + 40×0.25 = 32.88.
                    For Each r As DataRow In dt.Rows

                        Dim monoMMCount As String = NzStr(r, "MMCount")
                        Dim minMMCount As Integer = NzInt(r, "MMCountMin")
                        Dim maxMMCount As Integer = NzInt(r, "MMCountMax")
                        Dim averageStemCount As Decimal
                        If maxMMCount = 0 Then
                            averageStemCount = minMMCount
                        Else
                            ' The midpoint is kept as a decimal, so sizes 30 and 31 give 30.5.
                            averageStemCount = (minMMCount + maxMMCount) / 2D
                        End If

                        Dim percentageOfGrade = 0D
                        If SumPackedWeight <> 0D Then
                            percentageOfGrade = NzDec(r, "PackedWeight") / SumPackedWeight
                        End If

                        averageMMCount += (averageStemCount * percentageOfGrade)
                    Next

                    Me.lblAverageSize.Text = String.Format("{0:0.00} (avg.)", averageMMCount)
                Else
                    Me.lblAverageSize.Text = String.Empty
                End If

                Dim tces As Decimal = 0
                Dim kgs As Decimal = 0
                ' All marketable rows, not only aggregated ones, are grouped by FillByWeight. The
                ' same TCE rule as the first footer applies here.
                For Each agg In detailRows.GroupBy(Function(x) x("FillByWeight"))
                    If CBool(agg(0)("FillByWeight")) Then
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, agg(0)("PackrunId"))

                        ' PackedWeight is already in trays as a Kg ex. 12.5 Trays * 32kgs
                        Dim aggPackedWeight = (agg.Select(Function(x) NzDec(x, "PackedWeight")).Sum)
                        _rejectTces = aggPackedWeight / _rejectTrays

                        kgs += Format(aggPackedWeight, "#,0.00")
                        tces += Format(_rejectTces, "#,0.00")

                        ' Accumulate running totals for Grade & Packrun
                        _totalMarketableTces += _rejectTces
                        _totalMarketableKgs += aggPackedWeight
                    Else
                        ' Accumulate total TCEs & Kgs for Weight-based Aggregate rows
                        kgs += Format(agg.Select(Function(x) NzDec(x, "PackedWeight")).Sum(), "#,0.00")
                        tces += Format(agg.Select(Function(y) NzDec(y, "ProductTCEs")).Sum(), "#,0.00")

                        ' Accumulate running totals for Grade & Packrun
                        _totalMarketableTces += agg.Select(Function(y) NzDec(y, "ProductTCEs")).Sum()
                        _totalMarketableKgs += agg.Select(Function(x) NzDec(x, "PackedWeight")).Sum()

                    End If
                Next

                ' The kg and TCE totals are assigned to the labels as text after the loop
                ' finishes.
                Me.lblKGsTotal.Text = kgs
                Me.lblTCETotal.Text = tces
            End If

        End If

    End Sub

    Private Sub ReportFooter_BeforePrint(sender As System.Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint

        ' Convert.ToString turns a DBNull or Nothing comment into an empty string instead of
        ' failing.
        Dim comments As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))
        Me.lblPackoutReportComments.Text = comments

    End Sub

    ''' <summary>
    ''' Builds the size-distribution subreport on the same DataTable instance. DataMember and
    ''' DataAdapter are cleared so the subreport reads the table directly.
    ''' </summary>
    Private Sub SetChartData()
        Dim rptSub As New RunPackoutReportSizeDistSub(_sysArgs, "", False)

        With rptSub
            rptSub.DataSource = CType(DataSource, DataTable)
            rptSub.DataMember = ""
            rptSub.DataAdapter = Nothing

        End With

        Me.XrSubPackrunSizeData.ReportSource = rptSub

    End Sub

    ''' <summary>
    ''' The header handlers are wired but empty, so these bands print only with their designer
    ''' settings.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader4.BeforePrint
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
    End Sub

End Class
