' Computes the figures in a packout report's footers by querying the report's whole DataTable with
' LINQ, not just the rows of the band being printed. The first group footer sums weight, quantity
' and TCEs for the current grade, size and handling unit. It gives their share of the row's
' TotalPackedWeight and of the grade, and sets table borders by marketability. The second footer,
' printed only for marketable rows, does the same per grade, adds a weight-weighted average size
' and adds to running TCE and kilogram fields. Both footers store the tray figure for
' fill-by-weight groups in _rejectTrays, which SetChartData hands to the size sub-report.
#Region " Imports "

Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports System.Linq
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports System.Data.SqlClient
Imports DorleZa.ApplicationLogic

#End Region 'Imports 

Partial Public Class RunPackoutReportEVRETO
	Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Private Variables"
#End Region

#Region " Group Footer Changed "

	'' Sum totals
	Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
		' Keys and TotalPackedWeight come from the row being printed; the sums below cover every
		' matching row in the DataSource table.
		Dim gradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
		Dim sizeCode As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
		Dim hU As String = CStr(GetCurrentColumnValue("HandlingUnitCode"))
		Dim totalPackedWeight As Decimal = CDec(GetCurrentColumnValue("TotalPackedWeight"))
		Dim isMarketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
		' The cast needs DataSource to be a DataTable; any other source throws
		' InvalidCastException.
		Dim dsSnapshot As DataTable = CType(Me.DataSource, DataTable)

		Dim totalTemp As Decimal = 0
		Dim gradeTotalTemp As Decimal = 0

		'' data table 
		If dsSnapshot.Rows.Count = 0 Then
			Return
		End If

		'' Get the total for the overall product and size.
		Dim rowsOverall = dsSnapshot.AsEnumerable().Where(Function(row) row("GradeCode").ToString().Equals(gradeCode) AndAlso row("ProductSizeCode").ToString().Equals(sizeCode) AndAlso row("HandlingUnitCode").ToString().Equals(hU))

		Dim totalsRows = dsSnapshot.AsEnumerable().Where(Function(row) row("GradeCode").ToString().Equals(gradeCode))

		' Grade-wide weight is the divisor for the percent-of-grade label.
		Dim totalOverallTotal As Decimal = totalsRows.Sum(Function(dr) RadExtensions.NzDec(dr, "PackedWeight"))

		' With no rows for this grade, size and handling unit, the labels below are not set and keep
		' the text from the previous group.
		If rowsOverall.Count = 0 Then
			Return
		End If

		Dim totalDiscard As Decimal = rowsOverall.Sum(Function(row) RadExtensions.NzDec(row, "PackedWeight"))

		' Non-marketable groups get a bottom border on the table and on the last row's cells,
		' closing the box. Marketable groups clear every cell, leaving only the left edge of first
		' cells and the right edge of last cells, so rows run on without horizontal lines.
		If Not isMarketable Then
			tableDetail.Borders = tableDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom

			Dim cells As DevExpress.XtraReports.UI.XRTableCellCollection = tableDetail.Rows.LastRow.Cells

			For Each cell As DevExpress.XtraReports.UI.XRTableCell In cells
				cell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom

				If (cell Is cells(0)) Then
					'' First cell in the row.
					cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
				ElseIf (cell Is Me.tableDetail.Rows.LastRow.Cells(cells.Count - 1)) Then
					'' Last cell in the row.
					cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
				End If
			Next
		Else
			tableDetail.Borders = DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right
			For Each row As Object In tableDetail.Rows
				For Each cell As DevExpress.XtraReports.UI.XRTableCell In row.cells
					cell.Borders = DevExpress.XtraPrinting.BorderSide.None

					If (cell Is row.cells(0)) Then
						'' First cell in the row.
						cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
					ElseIf (cell Is row.cells(row.cells.Count - 1)) Then
						'' Last cell in the row.
						cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
					End If
				Next
			Next
		End If


		' With 50 kg in this group, a TotalPackedWeight of 1000 and 200 kg for the grade, the
		' labels read 5.00% and 25.00%. A zero group weight leaves both at 0.00%.
		If totalDiscard <> 0 Then
			If totalPackedWeight = 0 Then
				totalTemp = 0
			ElseIf totalPackedWeight <> 0 Then
				totalTemp = totalDiscard / totalPackedWeight
			Else
				totalTemp = 0
			End If
			If totalOverallTotal <> 0 Then
				' Divisor is the packed weight of this grade across all its sizes and units
				' in the table.
				gradeTotalTemp = totalDiscard / totalOverallTotal
			Else
				gradeTotalTemp = 0
			End If
		End If
		lblPercentOfTotal.Text = String.Format("{0:0.00%}", totalTemp)
		lblPercentOfGrade.Text = String.Format("{0:0.00%}", gradeTotalTemp)

		Dim total As Decimal = 0
		Dim totalWeight As Decimal = 0

		' Fill-by-weight rows get TCEs by dividing their weight by the tray figure fetched for the
		' first row's packrun; other rows sum their stored ProductTCEs. Each fetch overwrites
		' _rejectTrays.
		For Each dr In rowsOverall.GroupBy(Function(x) x("FillByWeight"))
			If CBool(dr(0)("FillByWeight")) Then
				_rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(dr(0)("PackrunId")))

				Dim total2 As Decimal = dr.Sum(Function(x) RadExtensions.NzDec(x, "PackedWeight"))
				_rejectTces = total2 / _rejectTrays

				' Each part is formatted to two places and parsed back before adding, e.g.
				' 1234.567 becomes 1234.57, so the labels add rounded parts.
				total += CDbl(Format(_rejectTces, "#,0.00"))
				totalWeight += CDbl(Format(total2, "#,0.00"))
			Else
				total += CDbl(Format(dr.Sum(Function(s) RadExtensions.NzDec(s, "ProductTCEs")), "#,0.00"))
				totalWeight += CDbl(Format(dr.Sum(Function(y) RadExtensions.NzDec(y, "PackedWeight")), "#,0.00"))
			End If
		Next
		lblTCEsdetail.Text = total
		lblKgsDetail.Text = totalWeight
		' Quantity counts only the current grade with this size and handling unit.
		XrTableCell7.Text = rowsOverall.Sum(Function(y) RadExtensions.NzInt(y, "PackedQuantity"))
	End Sub

	'' Group footer
	Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
		' Non-marketable rows print no grade footer, and the running totals below are not added
		' to.
		If Not CBool(GetCurrentColumnValue("Marketable")) Then
			e.Cancel = True
			Return
		End If

		Dim gradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
		Dim totalPackedWeight As Decimal = CDec(GetCurrentColumnValue("TotalPackedWeight"))
		Dim dsSnapshot As DataTable = CType(Me.DataSource, DataTable)

		Dim gradeTotalTemp As Decimal = 0

		If dsSnapshot.Rows.Count = 0 Then
			Return
		End If

		'' Grade Totals
		Dim rowsGrade = dsSnapshot.AsEnumerable().Where(Function(row) row("GradeCode").ToString().Equals(gradeCode))
		If rowsGrade.Count = 0 Then
			Return
		End If

		'' CopyToDataTable() is actually slow, but because it's just for one grade, it doesn't get too bad.
		Dim gradeData As DataTable = rowsGrade.CopyToDataTable()
		Dim gradeTotal As Decimal = gradeData.AsEnumerable().Sum(Function(row) RadExtensions.NzDec(row, "PackedWeight"))

		If gradeTotal <> 0 Then
			If (totalPackedWeight <> 0) Then
				gradeTotalTemp = gradeTotal / totalPackedWeight
			Else
				gradeTotalTemp = 0
			End If
		End If
		' Percent of grade is fixed at 100% because this footer covers the whole grade; percent of
		' total divides the grade weight by the row's TotalPackedWeight.
		lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
		lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", gradeTotalTemp)

		If CBool(GetCurrentColumnValue("Marketable")) Then
			Dim marketData As DataTable = gradeData
			' The columns are added to the copy from CopyToDataTable, so the report's own table is
			' unchanged.
			marketData.Columns.Add(New System.Data.DataColumn("AverageMMCount", GetType(Decimal)))
			marketData.Columns.Add(New System.Data.DataColumn("Average", GetType(Decimal)))
			Dim average As Decimal = 0
			' Size is weighted by each row's share of grade weight: 22.5 at 60 kg and 30 at 40 kg
			' of 100 kg give 13.5 + 12 = 25.50.
			For Each grdRow As System.Data.DataRow In marketData.Rows
				Dim mmSize As String = RadExtensions.NzStr(grdRow, "MMCount")
				Dim minSize As Integer = RadExtensions.NzInt(grdRow, "MMCountMin")
				Dim maxSize As Integer = RadExtensions.NzInt(grdRow, "MMCountMax")
				Dim total As Decimal = 0
				' A zero maximum makes the minimum the row's size.
				If maxSize = 0 Then
					total = minSize
				Else
					' The midpoint keeps its fraction, e.g. min 20 and max 25 give 22.5.
					total = (minSize + maxSize) / 2
				End If
				Dim size As Decimal = total
				Dim gradePercent As Decimal = 0
				If gradeTotal <> 0 Then
					gradePercent = RadExtensions.NzDec(grdRow, "PackedWeight") / gradeTotal
				End If
				average += (size * gradePercent)
			Next
			lblAverageSize.Text = String.Format("{0:0.00} (avg.)", average)
		Else
			lblAverageSize.Text = String.Empty
		End If

		Dim total2 As Decimal = 0
		Dim totalWeight As Decimal = 0

		' Here total2 collects kilograms and totalWeight collects TCEs, matching the labels they
		' fill below.
		For Each dr In rowsGrade.GroupBy(Function(x) x("FillByWeight"))
			If CBool(dr(0)("FillByWeight")) Then
				_rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(dr(0)("PackrunId")))
				Dim weight As Decimal = dr.Sum(Function(x) RadExtensions.NzDec(x, "PackedWeight"))
				_rejectTces = weight / _rejectTrays
				total2 += CDbl(Format(weight, "#,0.00"))
				totalWeight += CDbl(Format(_rejectTces, "#,0.00"))

				'' Add to the totals.
				_totalMarketableTces += _rejectTces
				_totalMarketableKgs += weight
			Else
				total2 += CDbl(Format(dr.Sum(Function(x) RadExtensions.NzDec(x, "PackedWeight")), "#,0.00"))
				totalWeight += CDbl(Format(dr.Sum(Function(y) RadExtensions.NzDec(y, "ProductTCEs")), "#,0.00"))

				' The running fields take unrounded sums, unlike the labels, and grow with every
				' marketable grade footer printed; this file never resets them.
				_totalMarketableTces += dr.Sum(Function(y) RadExtensions.NzDec(y, "ProductTCEs"))
				_totalMarketableKgs += dr.Sum(Function(x) RadExtensions.NzDec(x, "PackedWeight"))
			End If
		Next
		lblKGsTotal.Text = total2
		lblTCETotal.Text = totalWeight
	End Sub


	'' report footer
	Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
		Dim comments As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))
		' Convert.ToString turns a DBNull comment into an empty string instead of throwing.
		lblPackoutReportComments.Text = comments
	End Sub

	''' <summary>
	''' The sub-report shares this report's DataTable and takes whatever _rejectTrays holds at call
	''' time, which is the figure from the last fill-by-weight group a footer handled.
	''' </summary>
	Private Sub SetChartData()
		Dim subReport As New RunPackoutReportSizeDistSubEVRETO(_sysArgs, "", True)
		subReport.DataSource = DirectCast(Me.DataSource, System.Data.DataTable)
		subReport.DataMember = ""
		subReport.DataAdapter = Nothing
		subReport.RejectTrays = _rejectTrays
		Me.XrSubPackrunSizeData.ReportSource = subReport
	End Sub

#End Region 'Group Footer Changed 

#Region "Group Header Changed"

	Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader4.BeforePrint
	End Sub

	Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
	End Sub

#End Region 'Group Header Changed

#Region " Properties "

#End Region

End Class
