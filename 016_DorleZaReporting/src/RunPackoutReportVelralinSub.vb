' Fills footer bands of a DevExpress packout report whose data source is a DataTable of packed
' rows, showing per grade and size the share of total packed weight, the kilograms and the TCE
' count. Each BeforePrint handler reads the current group's column values, re-queries the whole
' table with LINQ and writes formatted text into labels. Rows that fill by weight get TCEs by
' dividing their kilograms by a per-tray weight fetched for the packrun, while other rows sum
' their ProductTCEs column. The grade footer adds its marketable totals into two fields that the
' marketable or rejects heading footer later reads, so grade footers must print before that
' heading. The last per-tray weight fetched is also shown by the tray comment footer.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports System.Data
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects
Public Class RunPackoutReportVelralinSub
    ''' <summary>
    ''' Passed to ReportHelper, PackrunSummary and Product so that each lookup runs against the same
    ''' system context.
    ''' </summary>
    Dim _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub
    Property IsSummmary As Boolean
    ''' <summary>
    ''' Last TCE figure from a fill-by-weight group, overwritten by each such group.
    ''' </summary>
    Dim _rejectTces As Decimal
    ''' <summary>
    ''' Per-tray weight from the most recent fill-by-weight lookup in any footer. GroupFooter5
    ''' prints whatever value was set last.
    ''' </summary>
    Dim _rejectTrays As Decimal

    ''' <summary>
    ''' Running marketable totals, added to by GroupFooter2 and read by GroupFooter4. Nothing shown
    ''' here resets them, so they grow for as long as this report instance keeps printing.
    ''' </summary>
    Dim _totalMarketableTces As Decimal = 0
    Dim _totalMarketableKgs As Decimal = 0

    ''' <summary>
    ''' Prints one grade-and-size line: the table borders, its percentage of all packed weight, and
    ''' its TCEs and kilograms.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim thisGradeCode As String = GetCurrentColumnValue("GradeCode")
        Dim thisProductSizeCode As String = GetCurrentColumnValue("ProductSizeCode")
        Dim thisMarketable As Boolean
        thisMarketable = CBool(Me.GetCurrentColumnValue("Marketable"))

        Dim dtRoot As DataTable = DirectCast(Me.DataSource, DataTable)

        If dtRoot.Rows.Count > 0 Then
            Dim totalFruitWeight As Decimal
            Dim marketableFruitWeight As Decimal
            Dim totalFruitWeightRejected As Decimal
            Dim percentage As Decimal

            Dim rows = From row As DataRow In dtRoot
            ' Denominator for the percentage: packed weight over every row, not just this grade.
            totalFruitWeight = rows.Sum(Function(s) s.NzDec("PackedWeight"))

            ' Rows with the same grade and size as the current group. With no such rows the whole
            ' block below is skipped and the labels keep their earlier text.
            Dim rowsThisSize = From row In dtRoot Where row.NzStr("GradeCode") = thisGradeCode AndAlso row.NzStr("ProductSizeCode") = thisProductSizeCode

            ' get the marketable fruit weight
            Dim rowsThisSizeMarketable = From dr In dtRoot Where dr.Item("GradeCode") = thisGradeCode
            marketableFruitWeight = rowsThisSizeMarketable.Sum(Function(dr) dr.NzDec("PackedWeight"))

            Dim minProductSizeCodeMarketable = From dr In dtRoot Where dr.Item("GradeCode") = thisGradeCode
            Dim sMinProductSizeCodeMarketable As String = minProductSizeCodeMarketable.Min(Function(dr) dr.Item("ProductSizeCode"))

            Dim maxProductSizeCodeMarketable = From dr In dtRoot Where dr.Item("GradeCode") = thisGradeCode
            Dim sMaxProductSizeCodeMarketable As String = maxProductSizeCodeMarketable.Max(Function(dr) dr.Item("ProductSizeCode"))

            If rowsThisSize.Count <> 0 Then

                Dim total_kgs As Decimal
                total_kgs = rowsThisSize.Sum(Function(row) row.NzDec("PackedWeight"))

                ' Rejected sizes close the detail table with a bottom border. Marketable sizes
                ' clear the borders and keep only the outer left and right edges.
                If Not thisMarketable Then
                    tableDetail.Borders = tableDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom
                    Dim lastRowCells As XRTableCellCollection = tableDetail.Rows.LastRow.Cells
                    For Each cell As XRTableCell In lastRowCells
                        cell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                        If cell Is lastRowCells(0) Then
                            cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                        ElseIf cell Is tableDetail.Rows.LastRow.Cells(lastRowCells.Count - 1) Then
                            cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                        End If
                    Next
                Else
                    For Each tableRow As Object In tableDetail.Rows
                        For Each cell As XRTableCell In tableRow.cells
                            cell.Borders = DevExpress.XtraPrinting.BorderSide.None
                            If cell Is tableRow.cells(0) Then
                                cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                            ElseIf cell Is tableDetail.Rows.LastRow.Cells(tableRow.cells.Count - 1) Then
                                cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                            End If
                        Next
                    Next
                End If

                ' With zero kilograms the percentage stays 0. Otherwise, for example, 50 kg of 200
                ' kg total gives 0.25, which prints as 25.00%.
                If total_kgs <> 0 Then
                    If totalFruitWeight = 0 Then
                        percentage = 0
                    Else
                        percentage = total_kgs / totalFruitWeight
                    End If
                    If marketableFruitWeight <> 0 Then
                        totalFruitWeightRejected = total_kgs / marketableFruitWeight
                    End If
                End If

                lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentage)

                Dim TCEs As Decimal = 0
                Dim KgS As Decimal = 0
                ' Rows are split by FillByWeight because the two kinds get their TCEs differently.
                ' Each group reads PackrunId from its first row only.
                For Each gdrgroup In rowsThisSize.GroupBy(Function(x) x.Item("FillByWeight"))

                    If gdrgroup.ElementAtOrDefault(0).Item("FillByWeight") Then
                        ' Per-tray weight for the packrun; for example, 120 kg at 12 kg per tray
                        ' gives 10 TCEs.
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, gdrgroup.ElementAtOrDefault(0).Item("PackrunId"))

                        Dim rowsTotalKgs As Decimal = gdrgroup.Sum(Function(x) x.NzDec("PackedWeight"))
                        _rejectTces = rowsTotalKgs / _rejectTrays

                        ' Format returns text, which is converted back to Decimal when added, so
                        ' each part is rounded to two decimals before it is summed.
                        TCEs += Format(_rejectTces, "#,0.00")
                        KgS += Format(rowsTotalKgs, "#,0.00")
                    Else
                        TCEs += Format(gdrgroup.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
                        KgS += Format(gdrgroup.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")
                    End If
                Next

                lblTCEsdetail.Text = Format(TCEs, "#,0.00")
                lblKgsDetail.Text = Format(KgS, "#,0.00")

            End If
        End If


    End Sub

    'total label
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        ' The total line is shown only for marketable grades; for rejects the band is cancelled.
        If Not CBool(Me.GetCurrentColumnValue("Marketable")) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim thisGradeCode As String
        Dim dtRoot As DataTable = DirectCast(Me.DataSource, DataTable)
        thisGradeCode = GetCurrentColumnValue("GradeCode")
        Dim totalFruitWeight As Decimal = 0
        Dim averageFruitWeight As Decimal = 0
        If dtRoot.Rows.Count > 0 Then

            Dim totalRows = From row In dtRoot
            totalFruitWeight = totalRows.Sum(Function(s) s.NzDec("PackedWeight"))

            ' get the marketable fruit weight
            Dim rowsThisSizeMarketable = From dr In dtRoot Where dr.NzStr("GradeCode") = thisGradeCode
            If rowsThisSizeMarketable.Count <> 0 Then
                ' Copied so that helper columns can be added without touching the report's data
                ' source.
                Dim dtMarketableSizeRows As DataTable = rowsThisSizeMarketable.CopyToDataTable()
                Dim marketableFruitWeight = From row In dtMarketableSizeRows
                Dim marketableWeight As Decimal = marketableFruitWeight.Sum(Function(row) row.NzDec("PackedWeight"))
                If marketableWeight <> 0 Then
                    If totalFruitWeight <> 0 Then
                        ' Grade share of all packed weight, for example 150 kg of 200 kg gives
                        ' 75.00%.
                        averageFruitWeight = marketableWeight / totalFruitWeight
                    Else
                        averageFruitWeight = 0
                    End If
                End If
                lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", averageFruitWeight)
                If CBool(Me.GetCurrentColumnValue("Marketable")) Then
                    dtMarketableSizeRows.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                    dtMarketableSizeRows.Columns.Add(New DataColumn("Average", GetType(Decimal)))
                    Dim avgMMCount As Decimal = 0
                    For Each myDataRow As DataRow In dtMarketableSizeRows.Rows
                        Dim mmcount As String
                        Dim mmcountmin As Integer
                        Dim mmcountmax As Integer
                        mmcount = myDataRow.NzStr("MMCount")
                        mmcountmin = myDataRow.NzInt("MMCountMin")
                        mmcountmax = myDataRow.NzInt("MMCountMax")
                        Dim avg As Decimal
                        ' The size count is the midpoint of MMCountMin and MMCountMax, or just the
                        ' minimum when no maximum is set, so 70 and 75 give 72.5.
                        If mmcountmax = 0 Then
                            avg = mmcountmin
                        Else
                            avg = (mmcountmin + mmcountmax) / 2D
                        End If
                        Dim averageFruitSize As Decimal = 0
                        If marketableWeight <> 0 Then
                            ' Each row is weighted by its share of the grade's weight. For
                            ' example, 60 kg at size 72.5 and 40 kg at size 80 out of 100 kg give
                            ' 72.5×0.6 + 80×0.4 = 75.5.
                            averageFruitSize = myDataRow.NzDec("PackedWeight") / marketableWeight
                        End If
                        avgMMCount += (avg * averageFruitSize)
                    Next
                    ' The average size is shown only when the current row does not fill by weight.
                    If Not GetCurrentColumnValue("FillByWeight") Then
                        lblAverageSize.Text = String.Format("{0:0.0} (avg.)", avgMMCount)
                    Else
                        lblAverageSize.Text = String.Empty
                    End If
                Else
                    lblAverageSize.Text = String.Empty
                End If
                '-----------
                Dim TCEs As Decimal = 0
                Dim KgS As Decimal = 0
                For Each Group In rowsThisSizeMarketable.GroupBy(Function(x) x.Item("FillByWeight"))

                    If Group.ElementAtOrDefault(0).Item("FillByWeight") Then

                        ' Same per-tray lookup as in the size footer. It also updates the value
                        ' that GroupFooter5 prints.
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, Group.ElementAtOrDefault(0).Item("PackrunId"))

                        Dim rowsTotalKgs As Decimal = Group.Sum(Function(x) x.NzDec("PackedWeight"))
                        _rejectTces = rowsTotalKgs / _rejectTrays

                        TCEs += Format(rowsTotalKgs, "#,0.00")
                        KgS += Format(_rejectTces, "#,0.00")

                        ' These raw, unrounded sums carry the grade totals forward to the
                        ' marketable heading footer.
                        _totalMarketableTces += _rejectTces
                        _totalMarketableKgs += rowsTotalKgs
                    Else
                        TCEs += Format(Group.Sum(Function(x) x.NzDec("PackedWeight")), "#,0.00")
                        KgS += Format(Group.Sum(Function(y) y.NzDec("ProductTCEs")), "#,0.00")

                        _totalMarketableTces += Group.Sum(Function(y) y.NzDec("ProductTCEs"))
                        _totalMarketableKgs += Group.Sum(Function(x) x.NzDec("PackedWeight"))
                    End If
                Next

                '-----------
                lblKGsTotal.Text = Format(TCEs, "#,0.00")
                ' Each label gets its text from the variable written on the line just before it.
                lblTCETotal.Text = Format(KgS, "#,0.00")
            End If
        End If

    End Sub

    'marketable main heading
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        ' Builds the "Total Marketable Fruit" or "Total Rejects" line, depending on the Marketable
        ' flag of the current row.
        Dim marketable As Boolean = CBool(Me.GetCurrentColumnValue("Marketable"))
        Dim weight As Decimal = 0

        lblMarketable.Text = If(CBool(Me.GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")
        Dim percentage As Decimal = 0

        Dim dtRoot As DataTable = DirectCast(Me.DataSource, DataTable)

        weight = (From s In dtRoot Select s.NzDec("PackedWeight")).Sum()

        ' Every row with the same Marketable flag, across all grades and sizes. If there are none,
        ' the band is cancelled, but the totals below are still computed.
        Dim marketableRowsThisSize = From row In dtRoot Where row.Item("Marketable") = marketable
        If marketableRowsThisSize.Count > 0 Then

            Dim marketableFruitWeight As Decimal = marketableRowsThisSize.Sum(Function(row) row.NzDec("PackedWeight"))
            If marketableFruitWeight <> 0 Then
                If weight <> 0 Then
                    ' For example, 150 kg marketable of 200 kg total gives 75.00%.
                    percentage = marketableFruitWeight / weight
                Else
                    percentage = 0
                End If
            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", percentage)
        Else
            e.Cancel = True
        End If

        Dim TCEs As Decimal = 0
        Dim KgS As Decimal = 0
        Dim averageFruitWeight As Decimal = 0
        ' Marketable totals come from what the grade footers added earlier. Rejects are summed
        ' here from the rows, since reject grades never add to those fields.
        If marketable = True Then
            KgS = _totalMarketableKgs
            TCEs = _totalMarketableTces
        Else

            ' Rejects are grouped by FillByWeight and valued the same way as in the other footers,
            ' with the per-tray weight looked up from the packrun of each group's first row.
            For Each group In marketableRowsThisSize.GroupBy(Function(x) CBool(x.Item("FillByWeight")))

                Dim sumWeight As Decimal = group.Sum(Function(x) x.NzDec("PackedWeight"))
                If group.ElementAtOrDefault(0).Item("FillByWeight") Then

                    averageFruitWeight = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, group.ElementAtOrDefault(0).Item("PackrunId"))

                    TCEs += (sumWeight / averageFruitWeight)
                Else
                    TCEs += group.Sum(Function(x) x.NzDec("ProductTCEs"))
                End If
                KgS += sumWeight

            Next
        End If

        lbllblTotalKGMarketable.Text = Format(KgS, "#,0.00")
        lblTotalTCEMarketable.Text = Format(TCEs, "#,0.00")

    End Sub

    'total tray comments
    Private Sub GroupFooter5_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter5.BeforePrint
        ' Uses the per-tray weight from whichever fill-by-weight lookup ran last, or 0 if none
        ' ran.
        lblTraysComment.Text = "Reject Trays are calculated at " & Format(_rejectTrays, "0.00") & "kg per Tray"
    End Sub

    ''' <summary>
    ''' Finds the weight of the first product on the current packrun whose handling unit fills by
    ''' weight. Products that fail to open, where Result is not 1, are skipped. If no product
    ''' matches, the Decimal default of 0 is returned.
    ''' </summary>
    Private Function GetProductWeight() As Decimal
        Dim productWeight As Decimal
        Dim filterArguments = New PackrunSummary.FilterArguments()
        filterArguments.PackrunId = Me.GetCurrentColumnValue("PackrunId")
        ' The PackrunSummary list is filtered to the current row's PackrunId and cast to a
        ' DataTable so that its ProductId column can be read.
        Dim tempTable As DataTable = CType(New PackrunSummary(_sysArgs).FetchList(filterArguments), DataTable)
        For Each rows As DataRow In tempTable.Rows
            Dim product As New Product(_sysArgs)
            If product.OpenRecord(rows.Item("ProductId")).Result = 1 Then
                If product.HandlingUnit.FillByWeight = True Then
                    productWeight = product.Weight
                    Exit For
                End If
            End If
        Next

        Return productWeight
    End Function
End Class
