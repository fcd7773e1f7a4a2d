' Fills the calculated cells of the packout report's group and report footers just before each
' band prints, and hands the report's data to the size chart subreport. Each footer handler reads
' key values from the current row, then queries the report's DataTable again for every row with
' the same grade (and size, and handling unit where used), so the DataSource must be a DataTable
' holding all rows. Fill-by-weight rows get their TCEs from a ReportHelper lookup keyed on the
' packrun, and other rows use their stored ProductTCEs. The grade footer also adds each marketable
' grade's kilograms and TCEs into the _totalMarketableKgs and _totalMarketableTces fields, which
' grow with every such footer printed.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Drawing.Printing
Imports DorleZa.RegistryWrappers

Partial Public Class RunPackoutReportASP
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Builds the grade and size footer: two weight percentages, kilograms, TCEs and packed
    ''' quantity, computed from the current row's grade, size and handling unit, and resets the
    ''' detail table borders based on whether the current row is marketable.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim currentGradeCode As String = CStr(Me.GetCurrentColumnValue( _
            "GradeCode"))
        Dim currentProductSizeCode As String = CStr(Me.GetCurrentColumnValue( _
            "ProductSizeCode"))
        Dim currentHandlingUnitCode As String = CStr(Me.GetCurrentColumnValue( _
            "HandlingUnitCode"))
        Dim currentGradeTotalPackedWeight As Decimal = CDec(Me.GetCurrentColumnValue( _
            "TotalPackedWeight"))
        Dim isMarketable As Boolean = CBool(Me.GetCurrentColumnValue( _
            "Marketable"))

        ' DirectCast throws if the report is bound to anything other than a DataTable.
        Dim dt As DataTable = DirectCast(DataSource, DataTable)

        Dim gradeSizePercentOfTotal As Decimal = 0
        Dim gradeSizePercentOfGradeSize As Decimal = 0

        If dt.Rows.Count = 0 Then Exit Sub

        ' Total over every size within the current grade; NzDec is applied to each row's
        ' PackedWeight before the sum.
        Dim totalPackedWeight = (From row In dt Where _
                                 row.Field(Of String)("GradeCode") = currentGradeCode _
                                 ).Sum(Function(dr) dr.NzDec("PackedWeight"))
        ' This LINQ query is deferred, so the Count, Sum and packed quantity uses below each run
        ' it again over the whole table.
        Dim filteredRows = From row In dt Where _
                           row.Field(Of String)("GradeCode") = currentGradeCode And _
                           row.Field(Of String)("ProductSizeCode") = _
                           currentProductSizeCode
        Dim packedWeight As Decimal = 0

        If filteredRows.Count <> 0 Then
            packedWeight = (From row In filteredRows Select _
                            row.NzDec("PackedWeight")).Sum()

            ' For a non-marketable row, a bottom border is added to the table and to each cell of
            ' its last row, with left and right edges on the first and last cells.
            If Not isMarketable Then
                Me.tableDetail.Borders = _
                    Me.tableDetail.Borders Or _
                    BorderSide.Bottom
                Dim cellCollection = Me.tableDetail.Rows.LastRow.Cells
                For Each cell As XRTableCell In cellCollection
                    cell.Borders = BorderSide.Bottom
                    If cell Is cellCollection(0) Then
                        cell.Borders = cell.Borders Or BorderSide.Left
                    ElseIf cell Is Me.tableDetail.Rows.LastRow.Cells( _
                        cellCollection.Count - 1) Then
                        cell.Borders = cell.Borders Or BorderSide.Right
                    End If
                Next
            Else
                ' For marketable rows every cell loses its bottom border and keeps only its outer
                ' left or right edge, which undoes borders set by an earlier non-marketable
                ' footer.
                For Each row In Me.tableDetail.Rows
                    For Each cell As XRTableCell In row.cells
                        cell.Borders = BorderSide.None
                        If cell Is row.cells(0) Then
                            cell.Borders = cell.Borders Or BorderSide.Left
                        ElseIf cell Is row.cells( _
                            row.cells.Count - 1) Then
                            cell.Borders = cell.Borders Or BorderSide.Right
                        End If
                    Next
                Next
            End If


            ' Both percentages stay 0 when the size has no packed weight. Example: 250 kg packed
            ' for this size, 1000 kg for the grade and a TotalPackedWeight of 5000 give 0.05 of
            ' total and 0.25 of grade.
            If packedWeight <> 0 Then
                If currentGradeTotalPackedWeight = 0 Then
                    gradeSizePercentOfTotal = 0
                ElseIf currentGradeTotalPackedWeight <> 0 Then
                    gradeSizePercentOfTotal = packedWeight / currentGradeTotalPackedWeight
                Else
                    gradeSizePercentOfTotal = 0
                End If

                If totalPackedWeight <> 0 Then
                    gradeSizePercentOfGradeSize = packedWeight / totalPackedWeight
                Else
                    gradeSizePercentOfGradeSize = 0
                End If

            End If

            ' The "0.00%" format multiplies by 100, so 0.25 is shown as 25.00%.
            Me.lblPercentOfTotal.Text = String.Format("{0:0.00%}", gradeSizePercentOfTotal)
            Me.lblPercentOfGrade.Text = String.Format("{0:0.00%}", gradeSizePercentOfGradeSize)

            ' Narrower than filteredRows: also matches the handling unit, so kilograms and TCEs
            ' here cover only the current handling unit.
            Dim rows = From row In dt Where _
                           row.Field(Of String)("GradeCode") = currentGradeCode And _
                           row.Field(Of String)("ProductSizeCode") = _
                           currentProductSizeCode And _
                           row.Field(Of String)("HandlingUnitCode") = _
                           currentHandlingUnitCode
            Dim totalTces As Decimal = 0.0
            Dim totalKgs As Decimal = 0.0
            ' Rows are split by FillByWeight, and each group's first row decides the branch; a
            ' group always has at least one row.
            For Each grp In rows.GroupBy(Function(x) x.Item("FillByWeight"))
                If grp.ElementAtOrDefault(0).Item("FillByWeight") Then
                    ' Fill-by-weight TCEs come from dividing the group's weight by a per-packrun
                    ' value looked up with the first row's PackrunId, so a group is assumed to
                    ' share one packrun.
                    _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, (grp.ElementAtOrDefault(0).Item("PackrunId")))
                    Dim weight As Decimal = (From row In grp Select row.NzDec("PackedWeight")).Sum()
                    _rejectTces = weight / _rejectTrays
                    ' Format rounds each group's figure to two decimals before it is added, so
                    ' totals are sums of rounded group values.
                    totalTces += Format(_rejectTces, "#,0.00")
                    totalKgs += Format(weight, "#,0.00")
                Else
                    totalTces += Format(grp.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
                    totalKgs += Format(grp.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")
                End If
            Next
            Me.lblTCEsdetail.Text = totalTces
            Me.lblKgsDetail.Text = totalKgs

            ' The packed quantity covers the whole grade and size, every handling unit included,
            ' unlike the kilograms and TCEs above.
            Me.XrTableCell7.Text = (From row In filteredRows Select row.NzInt("PackedQuantity")).Sum()
        End If
    End Sub

    Private Sub GroupFooter2_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        ' Non-marketable grades print no grade footer and add nothing to the marketable running
        ' totals.
        If Not CBool(Me.GetCurrentColumnValue("Marketable")) Then
            e.Cancel = True
            Exit Sub
        End If
        Dim currentGradeCode As String = CStr(Me.GetCurrentColumnValue( _
            "GradeCode"))
        Dim currentGradeTotalPackedWeight As Decimal = CDec(Me.GetCurrentColumnValue( _
            "TotalPackedWeight"))

        Dim dt As DataTable = DirectCast(DataSource, DataTable)

        Dim gradeSizePercentOfTotal As Decimal = 0

        If dt.Rows.Count = 0 Then Exit Sub

        Dim filteredRows = From row In dt Where _
                           row.Field(Of String)("GradeCode") = currentGradeCode
        If filteredRows.Count = 0 Then Exit Sub
        ' A copy is used so the columns added below never change the report's own DataSource.
        Dim gradeDt As DataTable = filteredRows.CopyToDataTable()
        Dim totalPackedWeightForGrade As Decimal = (From row In gradeDt Select row.NzDec("PackedWeight")).Sum()
        If totalPackedWeightForGrade <> 0 Then
            If currentGradeTotalPackedWeight <> 0 Then
                gradeSizePercentOfTotal = totalPackedWeightForGrade / currentGradeTotalPackedWeight
            Else
                gradeSizePercentOfTotal = 0
            End If
        End If

        ' A grade is always 100% of itself.
        Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
        Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", gradeSizePercentOfTotal)

        If CBool(Me.GetCurrentColumnValue("Marketable")) Then
            'add avg mm size
            gradeDt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            gradeDt.Columns.Add(New DataColumn("Average", GetType(Decimal)))
            Dim gradeAvg As Decimal = 0.0
            ' Weighted average size: each row's MM midpoint is weighted by its share of the grade
            ' weight. Example: 60 kg at 62.5 and 40 kg at 70 give 0.6 × 62.5 + 0.4 × 70 = 65.5,
            ' shown as "65.50 (avg.)".
            For Each dr As DataRow In gradeDt.Rows
                Dim mmCountLabel As String = dr.NzStr("MMCount")
                Dim mmCountMin As Integer = dr.NzInt("MMCountMin")
                Dim mmCountMax As Integer = dr.NzInt("MMCountMax")
                Dim average As Decimal
                ' A zero maximum is treated as an open-ended band, so the minimum alone is used.
                If mmCountMax = 0 Then
                    average = mmCountMin
                Else
                    ' The midpoint keeps its fraction. For example, (61 + 64) / 2 = 62.5 is
                    ' stored as 62.5.
                    average = (mmCountMin + mmCountMax) / 2
                End If
                Dim percentOfGrade As Decimal = 0
                If totalPackedWeightForGrade <> 0 Then
                    percentOfGrade = dr.NzDec("PackedWeight") / totalPackedWeightForGrade
                End If
                gradeAvg += (average * percentOfGrade)
            Next
            Me.lblAverageSize.Text = String.Format("{0:0.00} (avg.)", gradeAvg)
        Else
            Me.lblAverageSize.Text = String.Empty
        End If

        Dim totalKgs As Decimal = 0.0
        Dim totalTces As Decimal = 0.0
        ' Same kilogram and TCE split as the size footer, but over every row of the grade
        ' regardless of size or handling unit.
        For Each grp In filteredRows.GroupBy(Function(x) x.Item("FillByWeight"))
            If grp.ElementAtOrDefault(0).Item("FillByWeight") Then
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, (grp.ElementAtOrDefault(0).Item("PackrunId")))
                Dim weight As Decimal = grp.Sum(Function(x) x.NzDec("PackedWeight"))
                _rejectTces = weight / _rejectTrays
                totalKgs += Format(weight, "#,0.00")
                totalTces += Format(_rejectTces, "#,0.00")
                ' Running marketable totals use the unrounded values and are not reset here, so
                ' they add up across every grade footer printed.
                _totalMarketableTces += _rejectTces
                _totalMarketableKgs += weight
            Else
                totalKgs += Format(grp.Sum(Function(x) x.NzDec("PackedWeight")), "#,0.00")
                totalTces += Format(grp.Sum(Function(y) y.NzDec("ProductTCEs")), "#,0.00")
                _totalMarketableTces += grp.Sum(Function(y) y.NzDec("ProductTCEs"))
                _totalMarketableKgs += grp.Sum(Function(x) x.NzDec("PackedWeight"))
            End If
        Next
        Me.lblKGsTotal.Text = totalKgs
        Me.lblTCETotal.Text = totalTces
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Convert.ToString returns an empty string for Nothing or DBNull, so a missing comment
        ' leaves the label blank.
        Dim comments As String = Convert.ToString(Me.GetCurrentColumnValue("PackoutReportComments"))
        Me.lblPackoutReportComments.Text = comments
    End Sub

    Private Sub SetChartData()
        ' The subreport receives the same DataTable instance and no data member or adapter, so it
        ' reads the report's full row set directly.
        Dim subReportBase As New RunPackoutReportSizeDistSub(_sysArgs, "", False)
        subReportBase.DataSource = CType(Me.DataSource, DataTable)
        subReportBase.DataMember = ""
        subReportBase.DataAdapter = Nothing
        Me.XrSubPackrunSizeData.ReportSource = subReportBase
    End Sub

    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupHeader4.BeforePrint
    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupHeader1.BeforePrint
    End Sub

End Class
