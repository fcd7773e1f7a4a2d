' Fills the footer labels of a per-grade packout report from the report's DataTable data source.
' When each grade group's footer prints, its handler sums that grade's rows across the whole table
' and divides the grade's packed weight by the report-wide total to get its packout share. The
' report footer shows the comments column of the current row. A helper builds a table of
' weight-weighted average sizes per grade.
Imports Torvovia.Core
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DevExpress.DataAccess.Sql
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic

Partial Public Class RunPackoutReportCYNETEC
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter1.BeforePrint

        ' The grade is read from the row that is current when the footer prints, so it is the
        ' grade of the group just ending, and every table row with that grade is summed.
        Dim currentGrade As String = GetCurrentColumnValue("GradeCode")

        Dim t = CType(Me.DataSource, DataTable)

        Dim PackoutPercent As Decimal

        PackoutPercent = 0
        ' Labels are written only when the table has rows with this grade; otherwise they keep
        ' whatever text they already held.
        If t.Rows.Count <> 0 Then

            Dim t1 = t.AsEnumerable.Where(Function(row) row.NzStr("GradeCode") = currentGrade)

            If t1.Count <> 0 Then

                Dim t2 = t1.CopyToDataTable

                Dim packedWeightSum = t2.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
                Dim unitSum = t2.AsEnumerable.Sum(Function(row) row.NzDec("PackedQuantity"))
                Dim tceSum = t2.AsEnumerable.Sum(Function(row) row.NzDec("TCEs"))
                Dim countSum = t2.AsEnumerable.Sum(Function(row) row.NzDec("Count"))

                ' TotalPackedWeight is taken from the first row only, so every row must carry the
                ' same report-wide total; for example, 250 packed out of 1,000 prints as 25.00%.
                If packedWeightSum <> 0 Then PackoutPercent = packedWeightSum / t.Rows(0)("TotalPackedWeight")

                Me.lblPackedWeightTotal.Text = String.Format("{0:#,#.00}", packedWeightSum)

                Me.lblUnitTotal.Text = String.Format("{0:#,#}", unitSum)

                Me.lblCountTotal.Text = String.Format("{0:#,#}", countSum)

                Me.lblPackoutSubTotal.Text = String.Format("{0:0.00%}", PackoutPercent)
            End If
        End If

    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim currentComments As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))

        Me.lblPackoutReportComments.Text = currentComments

    End Sub


    Private Function GetAverageSizesDataSource() As DataTable
        Dim dtAverageSizes As New DataTable
        dtAverageSizes.Columns.Add(New DataColumn("GradeCode", GetType(String)))
        dtAverageSizes.Columns.Add(New DataColumn("AverageSize", GetType(String)))

        For Each g In CType(Me.DataSource, DataTable).AsEnumerable().GroupBy(Function(dr) dr("GradeCode"))


            ' Rows are grouped by their size range, and ranges with a non-positive bound are left
            ' out of the average.
            Dim filteredVals = (From gr In g.GroupBy(Function(gr) New With {.Min = gr("MMCountMin"), .Max = gr("MMCountMax")})
                               Where gr.Key.Max > 0 AndAlso gr.Key.Min > 0)


            Dim sumPkWts = CDec(filteredVals.Sum(Function(dr) dr.Sum(Function(gr) CInt(gr("PackedWeight")))))
            Dim average = 0D

            For Each fVal In filteredVals
                ' Each range's midpoint is weighted by its share of the grade's packed weight:
                ' ranges 20–24 with 300 and 26–30 with 100 give 22×0.75 + 28×0.25 = 23.50.
                Dim percent = fVal.Sum(Function(gr) CInt(gr("PackedWeight"))) / sumPkWts
                Dim pSize = CDec((fVal.Key.Min + fVal.Key.Max) / 2)
                average += pSize * percent
            Next

            ' Grades with no usable size range average zero and get no row.
            If average > 0 Then
                Dim averageSize As DataRow = dtAverageSizes.NewRow
                averageSize("GradeCode") = g.Key
                averageSize("AverageSize") = String.Format("{0:0.00}", average)
                dtAverageSizes.Rows.Add(averageSize)
            End If
        Next

        Return dtAverageSizes
    End Function

End Class
