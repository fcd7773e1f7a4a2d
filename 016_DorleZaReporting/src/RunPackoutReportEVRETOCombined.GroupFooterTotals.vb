' Fills the group footer bands of a combined packout report with packed-weight percentages,
' quantity totals and a weighted average size, each computed from the report's DataTable data
' source on the band's BeforePrint event. Each handler reads the current group row through
' GetCurrentColumnValue for grade, size, tipped weight and flags. It then filters the rows of the
' DataSource with LINQ queries to sum PackedWeight, PackedQuantity or ProductTCEs. Percentages
' divide by the current row's TippedWeight and stay zero when either side is zero. Option Strict
' Off lets the queries compare Object column values with strings and booleans late-bound, and lets
' numbers be assigned directly to cell text.
Option Strict Off
Option Explicit On

Imports DevExpress
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports Torvovia.Core
Imports Torvovia.Reporting

Partial Public Class RunPackoutReportEVRETOCombined
	Inherits DevExpress.XtraReports.UI.XtraReport
	Implements CombinedPackoutReportFactory.ICombinedPackoutReport

#Region " Members "

	''' <summary>
	''' Detail table whose last row gets bottom borders from the grade-and-size footer handler when
	''' the group is not marketable.
	''' </summary>
	Friend WithEvents tableDetail As DevExpress.XtraReports.UI.XRTable
	Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblGrade As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
	Friend WithEvents lblAverageSizeOfGrade As DevExpress.XtraReports.UI.XRTableCell

#End Region

#Region " Class Constructor "

#End Region

#Region " Class Destructor "

#End Region

#Region " Methods "

	''' <summary>
	''' Runs before each grade-and-size footer prints. Rows match on GradeCode and on MMCount equal
	''' to the current ProductSizeCode, so a row counts toward this size only when its MMCount holds
	''' the same value as the size code.
	''' </summary>
	Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

		Dim gradeCode As String = CType(GetCurrentColumnValue("GradeCode"), String)
		Dim productSizeCode As String = CType(GetCurrentColumnValue("ProductSizeCode"), String)
		Dim inputWeight = CType(GetCurrentColumnValue("TippedWeight"), Decimal)
		Dim marketable = CType(GetCurrentColumnValue("Marketable"), Boolean)

		Dim dataTable As DataTable = CType(Me.DataSource, DataTable)

		Dim percentOfTotal = 0D
		Dim percentOfGrade = 0D
		If dataTable.Rows.Count <> 0 Then
			Dim matchingGradeRows = From dr In dataTable Where dr("GradeCode") = gradeCode
			Dim matchingRows = From dr In dataTable Where dr("GradeCode") = gradeCode And dr("MMCount") = productSizeCode

			' Denominator for the percent of grade: the packed weight of every row in the current
			' grade, across all sizes.
			Dim totalGradedWeight = matchingGradeRows.Sum(Function(dr) dr.NzDec("PackedWeight"))

			Dim minSize = CType((From dr In dataTable Where dr("GradeCode") = gradeCode Select dr("ProductSizeCode")).Min, String)
			Dim maxSize = CType((From dr In dataTable Where dr("GradeCode") = gradeCode Select dr("ProductSizeCode")).Max, String)

			' With no row of this grade, the handler leaves and the labels keep whatever text they
			' already had.
			If matchingGradeRows.Count = 0 Then
				Exit Sub
			Else
				' Packed weight of this grade and size only; an empty match sums to zero.
				Dim dValue = (From row In matchingRows Select row.NzDec("PackedWeight")).Sum
				' Rejects get a bottom border on the table and on every cell of its last row, with
				' the first cell also closed on the left and the last on the right.
				If marketable = False Then
					tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom
					For Each tc As XRTableCell In tableDetail.Rows.LastRow.Cells
						tc.Borders = BorderSide.Bottom
						If tc Is tableDetail.Rows.LastRow.Cells(0) Then
							tc.Borders = tc.Borders Or BorderSide.Left
						ElseIf tc Is tableDetail.Rows.LastRow.Cells(tableDetail.Rows.LastRow.Cells.Count - 1) Then
							tc.Borders = tc.Borders Or BorderSide.Right
						End If
					Next
				End If

				' Both percentages stay zero when this size packed nothing. Example: 250 packed of
				' 1,000 tipped gives 0.25, which the 0.00% format shows as 25.00%; against 500 for
				' the whole grade it shows 50.00%.
				If dValue <> 0 Then
					If inputWeight = 0 Then
						percentOfTotal = 0
					Else
						percentOfTotal = dValue / inputWeight
					End If
					percentOfGrade = dValue / totalGradedWeight
				End If

				Me.lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
				Me.lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGrade)

				' Waste footers turn three cells white and total waste PackedWeight across the
				' whole table, not just this grade; other footers total ProductTCEs of every
				' non-waste row.
				If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
					XrTableCell4.ForeColor = System.Drawing.Color.White
					XrTableCell3.ForeColor = System.Drawing.Color.White
					XrTableCell7.ForeColor = System.Drawing.Color.White
					XrTableCell8.Text = Format((From y In dataTable Where y("isWaste") = True Select CType(y("PackedWeight"), Decimal)).Sum, "#,0.00")
				Else
					XrTableCell4.ForeColor = System.Drawing.Color.Black
					XrTableCell3.ForeColor = System.Drawing.Color.Black
					XrTableCell7.ForeColor = System.Drawing.Color.Black
					XrTableCell8.Text = Format((From y In dataTable Where y("isWaste") = False Select CType(y("ProductTCEs"), Decimal)).Sum, "#,0.00")
				End If

				' Packed quantity for this grade and size only; Option Strict Off turns the
				' Integer sum into the cell text.
				Dim packedQty = (From y In dataTable Where y("GradeCode") = gradeCode And y("MMCount") = productSizeCode Select CType(y("PackedQuantity"), Integer)).Sum
				XrTableCell7.Text = packedQty
			End If
		End If

	End Sub
	''' <summary>
	''' Runs before the marketable or rejects total footer; its weight covers every row whose
	''' Marketable flag equals the current row's.
	''' </summary>
	Private Sub GroupFooter3_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter3.BeforePrint

		Dim marketable = CType(GetCurrentColumnValue("Marketable"), Boolean)
		Dim inputWeight = CType(GetCurrentColumnValue("TippedWeight"), Decimal)
		Me.lblMarketable.Text = If(CType(GetCurrentColumnValue("Marketable"), Boolean), "Total Marketable Fruit", "Total Rejects")


		Dim percentOfTotal = 0D

		Dim dataTable As DataTable = CType(Me.DataSource, DataTable)


		Dim matchingGradeRows = From dr In dataTable Where dr("Marketable") = marketable
		Dim marketableWeight As Decimal
		If matchingGradeRows.Count > 0 Then
			' CopyToDataTable needs at least one row, which the Count check above ensures.
			marketableWeight = (From row In matchingGradeRows.CopyToDataTable.AsEnumerable Select row.NzDec("PackedWeight")).Sum

			If marketableWeight <> 0 Then
				If inputWeight = 0 Then
					percentOfTotal = 0
				Else
					percentOfTotal = marketableWeight / inputWeight
				End If
			End If
			' The quantity cell shows all packed quantity minus waste quantity over the whole
			' table. Example: 500 packed with 40 of it waste gives 460.
			Dim wasteCrowns = (From r In dataTable Where r("IsWaste") Select CType(r("PackedQuantity"), Integer)).Sum
			Dim packedCrowns = (From q In dataTable Select q.NzDec("PackedQuantity")).Sum
			XrTableCell4.Text = packedCrowns - wasteCrowns
			Me.lblMarketablePercent.Text = String.Format("{0:0.00%}", percentOfTotal)
		Else
			' Cancel stops this footer printing when no row shares the Marketable value; the waste
			' text below is set either way.
			e.Cancel = True
		End If

		' Same waste and non-waste split as the grade-and-size footer, summed over the whole table
		' into XrTableCell29.
		If CType(GetCurrentColumnValue("IsWaste"), Boolean) Then
			XrTableCell4.ForeColor = System.Drawing.Color.White
			Dim matching = From r In DirectCast(Me.DataSource, DataTable) Where r("isWaste") = True
			XrTableCell29.Text = Format((From y In matching Select CType(y("PackedWeight"), Decimal)).Sum, "#,0.00")
		Else
			XrTableCell2.ForeColor = System.Drawing.Color.Black
			XrTableCell4.ForeColor = System.Drawing.Color.Black
			Dim matching = From r In DirectCast(Me.DataSource, DataTable) Where r("isWaste") = False
			XrTableCell29.Text = Format((From y In matching Select CType(y("ProductTCEs"), Decimal)).Sum, "#,0.00")
		End If

	End Sub

	''' <summary>
	''' Runs before each grade total footer and lets it print only for marketable groups.
	''' </summary>
	Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
		If CType(GetCurrentColumnValue("Marketable"), Boolean) = False Then
			e.Cancel = True
			Exit Sub
		End If

		Dim grade = CType(GetCurrentColumnValue("GradeCode"), String)
		Dim inputWeight = CType(GetCurrentColumnValue("TippedWeight"), Decimal)

		Me.lblGrade.Text = String.Format("Total {0}", GetCurrentColumnValue("GradeDescription"))

		Dim dataTable As DataTable = CType(Me.DataSource, DataTable)
		Dim percentOfTotal = 0D
		If dataTable.Rows.Count <> 0 Then

			Dim matchingGradeRows = From dr In dataTable Where dr("GradeCode") = grade
			If matchingGradeRows.Count = 0 Then Exit Sub
			' Copy of the grade's rows, so the columns added below do not alter the report's
			' DataSource; the Count check above keeps CopyToDataTable from getting an empty
			' sequence.
			Dim gradeTable As DataTable = matchingGradeRows.CopyToDataTable

			Dim totalGradedWeight = (From row In gradeTable.AsEnumerable Select row.NzDec("PackedWeight")).Sum

			If totalGradedWeight <> 0 Then
				If inputWeight = 0 Then
					percentOfTotal = 0
				Else
					percentOfTotal = totalGradedWeight / inputWeight
				End If
			End If
			' A grade total is the whole of its grade, so percent of grade is fixed at 1, shown as
			' 100.00%.
			Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
			Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
			If CType(GetCurrentColumnValue("Marketable"), Boolean) = True Then
				'Average size = Sum product of all size counts
				' ((packed weight of each MM count grade/total weight of grade:
				gradeTable.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
				gradeTable.Columns.Add(New DataColumn("Average", GetType(Decimal)))
				Dim minMaxAverageSize As Decimal
				Dim mmCountMax As Integer
				Dim mmCountMin As Integer
				Dim mmCount As String
				Dim weightPercent As Decimal
				Dim averageSize As Decimal = 0D
				' Weighted average size: each row's size midpoint times its share of the grade's
				' packed weight. Example: midpoint 62.5 with 300, plus a row with MMCountMin 70
				' and MMCountMax 0 (so 70) with 200, out of 500, gives 62.5 × 0.6 + 70 × 0.4 =
				' 65.5, shown as 65.50.
				For Each row As DataRow In gradeTable.Rows
					mmCount = row.NzStr("MMCount")
					mmCountMin = row.NzInt("MMCountMin")
					mmCountMax = row.NzInt("MMCountMax")
					If mmCountMax = 0 Then
						minMaxAverageSize = mmCountMin
					Else
						' minMaxAverageSize is a Decimal, so a half midpoint is kept.
						' For example, (60 + 65) / 2 gives 62.5.
						minMaxAverageSize = (mmCountMin + mmCountMax) / 2
					End If
					' A zero grade weight gives each row a zero share instead of dividing by zero.
					weightPercent = If(totalGradedWeight = 0D, 0D, row.NzDec("PackedWeight") / totalGradedWeight)
					averageSize = averageSize + (minMaxAverageSize * weightPercent)
				Next
				Me.lblAverageSizeOfGrade.Text = String.Format("{0:0.00}", averageSize)
			Else
				Me.lblAverageSizeOfGrade.Text = String.Empty
			End If
			' Grade total column: packed weight for waste grades, ProductTCEs otherwise, both
			' limited to rows of the current grade.
			If CType(GetCurrentColumnValue("IsWaste"), Boolean) = True Then
				Dim matchingGrade = From dr In dataTable Where dr("GradeCode") = GetCurrentColumnValue("GradeCode")
				Me.lblTETotal.Text = Format((From y In matchingGrade Select CType(y("PackedWeight"), Decimal)).Sum, "#,0.00")

			Else
				Dim matchingGrade = From dr In dataTable Where dr("GradeCode") = GetCurrentColumnValue("GradeCode")
				Me.lblTETotal.Text = Format((From y In matchingGrade Select CType(y("ProductTCEs"), Decimal)).Sum, "#,0.00")

			End If
		End If


	End Sub

#End Region

End Class
