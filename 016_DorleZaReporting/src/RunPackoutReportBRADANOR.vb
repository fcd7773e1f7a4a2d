' Builds a DevExpress packout report for one or more packruns, with weights and percentages by
' grade and size, marketable and reject totals, charts and subreports. The constructor saves the
' detail table's borders, fills the header and loads the data in that order, so the data is bound
' before any band prints. LoadReportData adds constant TippedWeight, Units and Crates columns to
' the summary rows and binds a filtered copy as DataSource. Each footer's BeforePrint handler
' works out its percentages from that bound copy at print time. GroupFooter4 reads the unfiltered
' _packoutReportDt for repack losses.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraCharts
Imports System.Data.Common
Imports DorleZa.BusinessObjects.vw_RunPackoutSummaryReport
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Partial Public Class RunPackoutReportBRADANOR
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    Private _packoutReportDt As DataTable = New DataTable
    Private _tippedReportDt As DataTable = New DataTable
    Private _rejectAnalysisReport As DataTable = New DataTable
    ''' <summary>
    ''' Snapshot of the detail table's borders, taken once so GroupFooter1 can restore them after
    ''' reject rows have changed them.
    ''' </summary>
    Private _detailBorders As BorderSide
    Private _detailCellBorders As New List(Of BorderSide)


    ''' <summary>
    ''' A non-empty originalPackrunCode overwrites PackrunCode in every loaded row. Passing no
    ''' rejectAnalysisReport hides that subreport for a single-run report.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, packrunIds As List(Of Integer), reportTitle As String, Optional rejectAnalysisReport As DataTable = Nothing, Optional originalPackrunCode As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        _detailBorders = tableDetail.Borders
        ' Only the last row's cells are saved, because GroupFooter1 only changes that row.
        For Each cell As XRTableCell In tableDetail.Rows.LastRow.Cells
            _detailCellBorders.Add(cell.Borders)
        Next

        SetOrganiationDetails()
        LoadReportData(originalPackrunCode)

    End Sub

    Private _IsSummmary As Boolean
    Public Property IsSummmary() As Boolean
        Get
            Return _IsSummmary
        End Get
        Set(ByVal value As Boolean)
            _IsSummmary = value
        End Set
    End Property

    Private Sub SetOrganiationDetails()
        Dim appRegistry = Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appRegistry.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, appRegistry.OrganisationName)
        appRegistry = Nothing
    End Sub

    Private Sub LoadReportData(originalPackrunCode As String)

        Dim filter As New vw_RunPackoutSummaryReport.FilterArguments
        ' Filters the summary view with an equality test against the whole list of packrun ids.
        filter.PackrunIds("=") = _packrunIds

        _packoutReportDt = (New Vw_RunPackoutSummaryReport(_sysArgs, Nothing)).ListAsDataTable(filter)

        If originalPackrunCode.Length > 0 Then
            For Each row As DataRow In _packoutReportDt.Rows
                row("PackrunCode") = originalPackrunCode
            Next
        End If

        ' Orders groups under GroupHeader1 by each group's smallest MMCountMin, ascending, so
        ' sizes print from the lowest count up.
        Dim CalculatedFieldSortingSummary1 As New XRGroupSortingSummary()
        CalculatedFieldSortingSummary1.Enabled = True
        CalculatedFieldSortingSummary1.FieldName = "MMCountMin"
        CalculatedFieldSortingSummary1.Function = SortingSummaryFunction.Min
        CalculatedFieldSortingSummary1.SortOrder = XRColumnSortOrder.Ascending
        GroupHeader1.SortingSummary = CalculatedFieldSortingSummary1

        Dim totalWeight As Decimal

        ' With several runs the total is the summed PackedWeight of non-regrade rows; for example,
        ' rows of 100 and 200 plus a regrade row of 50 give 300. With one run the view's
        ' TotalPackedWeight from the first row is used, and with no rows it stays 0.
        If _packrunIds.Count > 1 Then

            totalWeight = (From row In _packoutReportDt Where Not CBool(row("IsRegrade")) Select row.NzDec("PackedWeight")).Sum

        Else
            If _packoutReportDt.Rows.Count > 0 Then
                totalWeight = CType(_packoutReportDt.AsEnumerable.FirstOrDefault()("TotalPackedWeight"), Decimal)
            End If
        End If

        ' Hack to store tipped weight in _packoutReportDt.
        Dim cTippedWeight = New DataColumn("TippedWeight", GetType(Decimal))
        ' A DefaultValue given before the column is added fills every existing row, so every row
        ' carries the same total and footers can read it with GetCurrentColumnValue.
        cTippedWeight.DefaultValue = totalWeight
        _packoutReportDt.Columns.Add(cTippedWeight)

        ' Add units
        Dim units As Integer
        Dim sql As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"
        ' The cast only works when the passed arguments really are a SystemArguments instance,
        ' otherwise it throws.
        Dim db = DirectCast(_sysArgs, Torvovia.Core.SystemArguments).Db
        Try

            'cast to int as it was returning decimal for reason
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            ' Only the first packrun id is queried, so with several runs Units and Crates describe
            ' just that run.
            db.AddInParameter(cmd, "PackrunId", DbType.[Int32], _packrunIds.First())
            Dim sqlDt As DataTable = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            If sqlDt.Rows.Count > 0 Then
                Try
                    ' SUM over no matching rows yields a null, which CInt cannot convert, so the
                    ' catch turns it into 0.
                    units = CInt(sqlDt.Rows(0)("Units"))
                Catch ex As Exception
                    units = 0
                End Try
                ' Hack to store units in _packoutReportDt.
                Dim cUnits = New DataColumn("Units", GetType(Integer))
                cUnits.DefaultValue = units
                _packoutReportDt.Columns.Add(cUnits)
                'cast to int as it returned decimal
                Dim crates = 0
                Try
                    crates = CInt(sqlDt.Rows(0)("Crates"))
                Catch ex As Exception
                    crates = 0
                End Try

                ' Hack to store crates in _packoutReportDt.
                Dim cCrates = New DataColumn("Crates", GetType(Integer))
                cCrates.DefaultValue = crates
                _packoutReportDt.Columns.Add(cCrates)

            End If
        Catch ex As Exception
            'Handle data error
            Throw
        End Try

        ' ToTable copies the filtered view, so the bound DataSource is a separate table while
        ' _packoutReportDt keeps any regrade rows.
        Dim dv As DataView = _packoutReportDt.DefaultView
        If _packrunIds.Count > 1 Then
            dv.RowFilter = "IsRegrade = False"
        End If
        Me.DataSource = dv.ToTable


    End Sub


    ''' <summary>
    ''' Per grade-and-size footer. percentOfTotal is this size's packed weight over TippedWeight,
    ''' and percentOfGrade is over the grade's packed weight. For example, 120 kg in a 400 kg grade
    ''' with 1000 kg tipped prints 12.00% and 30.00%.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        Dim grade As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim size As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim unitsTotal As Decimal = GetCurrentColumnValue("TippedWeight")
        Dim isMarketable = CBool(GetCurrentColumnValue("Marketable"))

        Dim reportDT As DataTable = DataSource

        Dim percentOfTotal As Decimal = 0
        Dim percentOfGrade As Decimal = 0

        ' On an empty table the labels keep whatever text they already have.
        If reportDT.Rows.Count = 0 Then Exit Sub

        Dim marketableSortedRows = From row In reportDT Where row.NzStr("GradeCode") = grade AndAlso row.NzStr("ProductSizeCode") = size

        Dim MarketableSortedByGradeRows = From dr In reportDT Where dr("GradeCode") = grade
        Dim marketableGradeTotals As Decimal = MarketableSortedByGradeRows.Sum(Function(dr) dr.NzDec("PackedWeight"))


        Dim rejectSortedByGradeRows = From dr In reportDT Where dr("GradeCode") = grade
        Dim smallestRejectSize As String = rejectSortedByGradeRows.Min(Function(dr) dr("ProductSizeCode"))

        Dim largestRejectSortedRows = From dr In reportDT Where dr("GradeCode") = grade
        Dim largestRejectSize As String = largestRejectSortedRows.Max(Function(dr) dr("ProductSizeCode"))


        If marketableSortedRows.Count = 0 Then Exit Sub


        Dim unitTotal As Decimal = (From row In marketableSortedRows.CopyToDataTable Select row.NzDec("PackedWeight")).Sum

        ' The same table control is reused for every printed row, so border changes persist into
        ' later rows. Reject groups get a closed bottom border, while marketable groups get the
        ' saved borders back.
        If isMarketable = False Then
            Me.tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom
            Dim cells As XRTableCellCollection = tableDetail.Rows.LastRow.Cells
            For Each cell As XRTableCell In cells
                cell.Borders = BorderSide.Bottom
                If cell Is cells(0) Then
                    cell.Borders = cell.Borders Or BorderSide.Left
                ElseIf cell Is tableDetail.Rows.LastRow.Cells(cells.Count - 1) Then
                    cell.Borders = cell.Borders Or BorderSide.Right
                End If
            Next
        Else
            Me.tableDetail.Borders = _detailBorders
            Dim cells As XRTableCellCollection = tableDetail.Rows.LastRow.Cells
            ' Math.Min keeps the loop in range if the row's cell count differs from the saved
            ' list.
            For i As Integer = 0 To Math.Min(cells.Count, _detailCellBorders.Count) - 1
                cells(i).Borders = _detailCellBorders(i)
            Next
        End If

        If unitTotal <> 0 Then
            If unitsTotal = 0 Then
                percentOfTotal = 0
            Else
                percentOfTotal = unitTotal / unitsTotal
            End If
            If marketableGradeTotals <> 0 Then
                percentOfGrade = unitTotal / marketableGradeTotals
            End If

        End If

        lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
        lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGrade)

    End Sub

    ''' <summary>
    ''' Footer for the marketable and reject blocks. It divides the packed weight of all rows
    ''' sharing the current Marketable flag by TippedWeight, and suppresses the band when no rows
    ''' match.
    ''' </summary>
    Private Sub GroupFooter3_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter3.BeforePrint
        Dim IsMarketable As Boolean = GetCurrentColumnValue("Marketable")
        Dim totalWeight As Decimal = GetCurrentColumnValue("TippedWeight")

        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")
        Dim percentTotal As Decimal = 0

        Dim dt As DataTable = Me.DataSource
        Dim marketableSortedRows = From row In dt Where row("Marketable") = IsMarketable


        If marketableSortedRows.Count > 0 Then


            Dim marketableTotals As Decimal = (From row In marketableSortedRows.CopyToDataTable Select row.NzDec("PackedWeight")).Sum
            If marketableTotals <> 0 Then
                If totalWeight = 0 Then
                    percentTotal = 0
                Else
                    percentTotal = marketableTotals / totalWeight
                End If

            End If

            lblMarketablePercent.Text = String.Format("{0:0.00%}", percentTotal)
        Else
            ' NO data so hide section
            e.Cancel = True
        End If


    End Sub
    ''' <summary>
    ''' Grade total footer, printed only for marketable grades and suppressed for rejects.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        Dim isMarketable = CBool(GetCurrentColumnValue("Marketable"))
        If Not isMarketable Then
            e.Cancel = True
            Exit Sub
        End If

        Dim grade As String = CStr(GetCurrentColumnValue("GradeCode"))

        Dim totalWeight As Decimal = GetCurrentColumnValue("TippedWeight")

        lblGrade.Text = String.Format("Total {0}", GetCurrentColumnValue("GradeDescription"))
        Dim percentOfTotalTotal As Decimal = 0


        Dim dt As DataTable = Me.DataSource
        Dim units As Decimal = 0
        Dim gradeTotalWeight As Decimal = 0

        If dt.Rows.Count = 0 Then Exit Sub

        Dim sortedRows = From row In dt Where row.NzStr("GradeCode") = grade
        If sortedRows.Count = 0 Then Exit Sub

        Dim sortedDT As DataTable = sortedRows.CopyToDataTable
        Dim dtReader As EnumerableRowCollection(Of DataRow) = sortedDT.AsEnumerable
        gradeTotalWeight = dtReader.Sum(Function(row) row.NzDec("PackedWeight"))

        If gradeTotalWeight <> 0 Then
            ' The grade's share of TippedWeight. The grade-percent label is fixed at 100% because
            ' the grade is its own whole.
            percentOfTotalTotal = gradeTotalWeight / totalWeight
        End If

        Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
        Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", percentOfTotalTotal)

        ' calculate average size of grade
        If CBool(GetCurrentColumnValue("Marketable")) Then

            sortedDT.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            sortedDT.Columns.Add(New DataColumn("Average", GetType(Decimal)))
            ' Average size is a weighted mean of each size's mm count, weighted by its share of
            ' the grade's packed weight. For example, 200 kg at 60-61 (60.5) and 200 kg at 70 with
            ' no max gives 30.25 + 35 = 65.25.
            units = gradeTotalWeight
            Dim averageGradeMMCount As Decimal = 0

            For Each newRow As DataRow In sortedDT.Rows
                Dim mmCount = newRow.NzStr("MMCount")
                Dim sizeMin = newRow.NzInt("MMCountMin")
                Dim sizeMax = newRow.NzInt("MMCountMax")


                Dim averageMMCountBySize As Decimal

                ' A zero MMCountMax marks a size with a single count, so the minimum is used
                ' alone.
                If sizeMax = 0 Then
                    averageMMCountBySize = sizeMin
                Else
                    ' The midpoint keeps its fraction, so a 60-61 size gives 60.5 and a 61-62
                    ' size gives 61.5.
                    averageMMCountBySize = (sizeMin + sizeMax) / 2
                End If

                Dim PercentOfGrade As Decimal = newRow.NzDec("PackedWeight") / units
                averageGradeMMCount = averageGradeMMCount + (averageMMCountBySize * PercentOfGrade)
            Next
            Me.lblAverageSizeOfGrade.Text = String.Format("{0:0.00}", averageGradeMMCount)
        Else
            lblAverageSizeOfGrade.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Reads the comment from the row that is current when the report footer prints.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim reportComment As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))
        Me.lblPackoutReportComments.Text = reportComment
    End Sub
    ''' <summary>
    ''' Fills the charts, attaches the bin summary for the first packrun, and then either shows the
    ''' reject analysis for a single run or repack losses for several runs.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        SetChartData()

        Dim binSummaryReport = New PackoutBinSummary(_sysArgs, New Integer() {_packrunIds.First()})
        ' The bin summary subreport is hidden when it has no data table or no rows.
        If binSummaryReport.DataSource Is Nothing OrElse CType(binSummaryReport.DataSource, DataTable).Rows.Count = 0 Then
            xrSubBinSummary.Visible = False
        Else
            xrSubBinSummary.ReportSource = binSummaryReport

        End If

        If _packrunIds.Count = 1 Then

            ' Without reject analysis data, both the page break and the subreport are hidden so no
            ' empty page follows.
            If _rejectAnalysisReport Is Nothing Then
                'hide page break
                Me.XrPageBreak1.Visible = False
                'hide sub detail 
                Me.XrSubRejectAnalysis.Visible = False
                Exit Sub
            End If
            Dim rejectReport = New RejectAnalysisReport(_sysArgs)
            rejectReport.DataSource = _rejectAnalysisReport
            ' Clearing DataMember and DataAdapter makes the subreport bind straight to the passed
            ' table.
            rejectReport.DataMember = ""
            rejectReport.DataAdapter = Nothing
            XrSubRejectAnalysis.ReportSource = rejectReport
            tableRowRepackLosses.Visible = False
        Else
            ' Distinct collapses the first run's TotalPackedWeight, repeated on each of its rows,
            ' before summing. The result is compared with TippedWeight, the non-regrade packed
            ' weight of all runs. For example, 1000 minus 950 shows "50".
            Dim tippedWeight As Decimal = (From row In _packoutReportDt Where _packrunIds.First() = row("PackrunId") Select row.NzDec("TotalPackedWeight")).Distinct.Sum
            Dim fruitWeight As Decimal = CType(_packoutReportDt.AsEnumerable.FirstOrDefault()("TippedWeight"), Decimal)
            lblRepackLosses.Text = CType((tippedWeight - fruitWeight), String)
        End If


    End Sub


    Private Sub SetChartData()
        ' Passes the bound, regrade-filtered table to the shared chart helper for both the size
        ' and grade charts.
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
