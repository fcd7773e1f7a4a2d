' Builds a combined packout report over one or more packruns, with per-size, per-grade and
' marketable/reject totals, chart and year-to-date subreports, and an optional scale rebate
' subreport. The constructor reads the report format and rebate setting from the registry, sets
' the logo and organisation name, and arranges the layout for that format. LoadReport must be
' called after DataSource holds a table of packruns. It collects their ids and optional regrade
' children, queries the summary view for the chosen mode, and replaces DataSource with the result.
' It also sums the grand packed weight that every percentage divides by. While printing, each
' GroupFooter2 adds to running marketable totals that GroupFooter4 prints later, and the report
' footer builds the subreports in a fixed order.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects.Interfaces
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Public Class RunPackoutReportDalvaTroStandardCombined
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport


#Region "Class variables"

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Distinct packrun ids taken from the caller's data source, plus regrade children when
    ''' requested; set by LoadReport and passed to the YTD summary and scale rebate subreports.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    Private _batchCodes As List(Of String)
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _showChildPackruns As Boolean
    ''' <summary>
    ''' Kg-per-tray value stored by the most recent footer that fetched one; it is overwritten per
    ''' packrun and per group, and the report footer's tray comment shows whichever value was stored
    ''' last.
    ''' </summary>
    Private _rejectTrays As Decimal
    Private _reportFormat As BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex
    Private _useScaleRebate As Boolean
    ''' <summary>
    ''' Grand packed weight with each packrun counted once; the denominator of every "% of total"
    ''' label, filled by CalculateTotalPackedWeight.
    ''' </summary>
    Private _totalPackedWeight As Decimal
    Private _growerNote As String
    Private _ytdStartDate As DateTime
    ''' <summary>
    ''' Running marketable totals added to on each GroupFooter2 print and read by GroupFooter4, so
    ''' they are only complete once every marketable grade footer has printed.
    ''' </summary>
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0
    Private _reportMode As CombinedPackoutReportFactory.ReportMode

#End Region

#Region "Constructor"

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, reportTitle As String, showInwardsReceiptInformation As Boolean, showChildPackruns As Boolean, growerNote As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _sysArgs = sysArgs
        _showChildPackruns = showChildPackruns
        _growerNote = growerNote

        ' Format and rebate flag are read before SetReportLayout because the layout branches on
        ' _reportFormat.
        _reportFormat = BusinessObjects.Registry.AppReg(_sysArgs).PackoutReportFormatId
        _useScaleRebate = BusinessObjects.Registry.AppReg(_sysArgs).UseScaleRebates
        SetOrganiationDetails()

        SetReportLayout()
    End Sub

    Private Sub SetOrganiationDetails()

        ' Logo and organisation name are set through ReportHelper by control name rather than
        ' directly on the controls.
        Dim reg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, reg.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, reg.OrganisationName)
        reg = Nothing

    End Sub

    Private Sub SetReportLayout()

        ' For the standard format, the size chart and YTD summary subreports swap places by
        ' exchanging their saved top-left points.
        Dim board As PointF = XrSubPackrunSizeData.LocationF
        Dim board2 As PointF = XrSubSummaryYTD.LocationF
        If (_reportFormat = BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex.DalvatroStandardReport) Then
            XrSubPackrunSizeData.LocationF = New PointF(board2.X, board2.Y)
            XrSubSummaryYTD.LocationF = New PointF(board.X, board.Y)
        End If

        ' The pallet gang format groups the detail by HandlingUnitCode ascending and shows that
        ' code under "Pack Type"; every other format removes all group fields of GroupHeader1 and
        ' blanks that header cell.
        If (_reportFormat = BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex.DalvatroPalletGangReport) Then
            GroupHeader1.GroupFields.AddRange(New GroupField() {New GroupField("HandlingUnitCode", XRColumnSortOrder.Ascending)})
            Me.colDetailPackType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.HandlingUnitCode")})
            Me.colHeaderPackType.Text = "Pack Type"
        Else
            GroupHeader1.GroupFields.Clear()
            Me.colHeaderPackType.Text = ""
        End If

    End Sub


#End Region

#Region "Properties"


    ''' <summary>
    ''' Expects DataSource to already be a DataTable with PackrunID and StartDateTime columns; the
    ''' method replaces DataSource with the summary rows, so it should run once before printing.
    ''' </summary>
    Public Sub LoadReport(reportMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport

        _reportMode = reportMode
        _packrunIds = DirectCast(Me.DataSource, DataTable).AsEnumerable.Select(Function(x) CInt(x("PackrunID"))).Distinct().ToList
        ' An empty source becomes the single id -99, so the filter below always receives a
        ' non-empty list.
        _packrunIds = If(_packrunIds.Count = 0, New List(Of Integer) From {-99}, _packrunIds)

        ' Get total marketable weight of all included packruns (incl. regrades)
        If _showChildPackruns Then
            ' Call once per packrun Id, to check dataset for any regrade children
            Dim linkedPackrunIds As New Packrun(_sysArgs)

            ' Iterates over a copy because regrade ids are appended to _packrunIds inside the
            ' loop; a packrun that fails to open is skipped, and appended regrade ids are not
            ' checked for regrades of their own.
            For Each pkId In _packrunIds.ToList()
                If linkedPackrunIds.OpenRecord(pkId).Result = IMethodResult.MethodResultStatus.Success Then
                    If linkedPackrunIds.RegradePackrunId > 0 Then
                        _packrunIds.Add(linkedPackrunIds.RegradePackrunId)
                    End If
                End If
            Next
        End If


        Dim filters As New vw_RunPackoutSummaryReport.FilterArguments
        filters.PackrunIds("=") = _packrunIds
        ' Original limits packrun types to 1, Final to 1 and 4, and any other mode applies no type
        ' filter.
        Select Case reportMode

            Case CombinedPackoutReportFactory.ReportMode.Original
                filters.PackrunTypeIds("=") = New List(Of Integer) From {1}

            Case CombinedPackoutReportFactory.ReportMode.Final
                filters.PackrunTypeIds("=") = New List(Of Integer) From {1, 4}

            Case Else
                ' No filter

        End Select

        ' Now use this information to load the packout report
        Me._ytdStartDate = DirectCast(Me.DataSource, DataTable).AsEnumerable().Select(Function(x) CDate(x("StartDateTime")).EndOfDay()).DefaultIfEmpty().Max()

        ' Rows are ordered by Tag. When the filter returns no rows, the table keeps the view's
        ' columns with no rows.
        Me._packoutReportDt = New vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(filters).AsEnumerable().OrderBy(Function(x) x("Tag")).CopyToDataTableElseClone()

        ' Distinct batch codes, with nulls read through NzStr, are handed to the YTD summary
        ' subreport.
        _batchCodes = _packoutReportDt.AsEnumerable().Select(Function(row) row.NzStr("BatchCode")).Distinct().ToList()

        Dim tipped As Decimal
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' In Final mode, tipped weight is the packed weight of non-regrade rows only; e.g.
            ' rows of 500, 300 and a regrade of 100 give 800.
            tipped = Me._packoutReportDt.AsEnumerable().Where(Function(row) CBool(row("IsRegrade")) = False).Select(Function(row) row.NzDec("PackedWeight")).Sum()
        Else
            ' With no rows, tipped stays 0.
            If Me._packoutReportDt.Rows.Count > 0 Then
                ' Takes TotalPackedWeight from the first row of each packrun so each run counts
                ' once. CDec keeps fractional kg, e.g. runs of 1200.6 and 800 give 2000.6.
                tipped = Me._packoutReportDt.AsEnumerable().GroupBy(Function(x) x("PackrunId")).Sum(Function(g) CDec(g.First()("TotalPackedWeight")))
            End If
        End If


        ' The tipped total is the column default, so rows already in the table and any later rows
        ' all carry the same value.
        Dim drvec As New DataColumn("TippedWeight", GetType(Decimal))
        drvec.DefaultValue = tipped
        Me._packoutReportDt.Columns.Add(drvec)

        Dim view As DataView = Me._packoutReportDt.DefaultView
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' Regrade rows are hidden only in Final mode, after tipped weight has been computed
            ' from the unfiltered table.
            view.RowFilter = "IsRegrade = False"
        End If

        ' ToTable copies the visible rows into a new table. Every footer, the page header and the
        ' subreports read this table, not _packoutReportDt.
        Me.DataSource = view.ToTable

        ' Must follow the DataSource assignment, since it reads the filtered table.
        CalculateTotalPackedWeight()

    End Sub

    ''' <summary>
    ''' Groups rows by PackrunId and adds the first row's TotalPackedWeight per run; e.g. run 5 rows
    ''' carrying 900 and run 6 rows carrying 300 add 1200 to the field, which is not reset first.
    ''' </summary>
    Private Sub CalculateTotalPackedWeight()

        Dim data As DataTable = Me.DataSource
        For Each packrunRows In data.AsEnumerable.GroupBy(Function(row) row.NzInt("PackrunId"))
            _totalPackedWeight += packrunRows(0).NzDec("TotalPackedWeight")
        Next

    End Sub


#End Region

#Region "Events"

    ''' <summary>
    ''' Size-level footer: fills % of total, % of grade, TCEs, kgs and packed quantity for the
    ''' current grade and size, also matched by handling unit in the pallet gang format.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        ' Each gradecodeUsed whilst retaining leading zeroes
        Dim gradeCode As String = GetCurrentColumnValue("GradeCode")
        Dim size As String = GetCurrentColumnValue("ProductSizeCode")
        Dim handlingUnit As String = GetCurrentColumnValue("HandlingUnitCode")

        Dim grandTotalPackedWeight = _totalPackedWeight
        Dim marketable As Boolean = GetCurrentColumnValue("Marketable")

        Dim packoutDt As DataTable = Me.DataSource
        Dim totalTCE As Decimal = 0
        Dim totalKgs As Decimal = 0
        ' Get footer info

        If (packoutDt.Rows.Count > 0) Then

            Dim rows As EnumerableRowCollection(Of DataRow)
            If (_reportFormat = BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex.DalvatroPalletGangReport) Then
                ' Matching on handling unit too keeps these sums aligned with the HandlingUnitCode
                ' grouping added in SetReportLayout.
                rows = packoutDt.AsEnumerable.Where(Function(row) row.NzStr("GradeCode") = gradeCode AndAlso row.NzStr("ProductSizeCode") = size AndAlso row.NzStr("HandlingUnitCode") = handlingUnit)
            Else
                rows = packoutDt.AsEnumerable.Where(Function(row) row.NzStr("GradeCode") = gradeCode AndAlso row.NzStr("ProductSizeCode") = size)
            End If

            ' All rows of the grade across every size, used as the "% of grade" denominator.
            Dim rowsGrade As EnumerableRowCollection(Of DataRow) = packoutDt.AsEnumerable.Where(Function(dr) dr("GradeCode") = gradeCode)
            Dim gradeKgs As Decimal = rowsGrade.Sum(Function(dr) dr.NzDec("PackedWeight"))

            If rows.Count <> 0 Then

                Dim kgs As Decimal = rows.Sum(Function(row) row.NzDec("PackedWeight"))
                ' Non-marketable rows get a closed bottom border on the last detail row plus left
                ' and right edges; marketable rows keep only the outer left and right edges on
                ' every detail row.
                If Not marketable Then
                    Me.tblDetail.Borders = Me.tblDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom
                    For Each cell As XRTableCell In Me.tblDetail.Rows.LastRow.Cells
                        cell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom

                        If cell Is tblDetail.Rows.LastRow.Cells(0) Then
                            cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                        ElseIf cell Is tblDetail.Rows.LastRow.Cells(tblDetail.Rows.LastRow.Cells.Count - 1) Then
                            cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                        End If

                    Next
                Else
                    For Each row In Me.tblDetail.Rows
                        For Each cell As XRTableCell In row.cells
                            cell.Borders = DevExpress.XtraPrinting.BorderSide.None
                            If cell Is row.cells(0) Then
                                cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Left

                            ElseIf cell Is Me.tblDetail.Rows.LastRow.Cells(row.cells.Count - 1) Then

                                cell.Borders = cell.Borders Or DevExpress.XtraPrinting.BorderSide.Right

                            End If
                        Next
                    Next
                End If

                ' Non-zero kgs counts as True; at zero both percentages stay 0. Example: 250 kg of
                ' a 1000 kg grade with a 5000 kg grand total prints 5.00% of total and 25.00% of
                ' grade.
                If kgs Then


                    If grandTotalPackedWeight <> 0 Then
                        totalTCE = kgs / grandTotalPackedWeight
                    Else
                        totalTCE = 0
                    End If

                    If gradeKgs <> 0 Then
                        totalKgs = kgs / gradeKgs
                    Else
                        totalKgs = 0
                    End If
                End If
                Me.lblPercentOfTotal.Text = String.Format("{0:0.00%}", totalTCE)
                Me.lblPercentOfGrade.Text = String.Format("{0:0.00%}", totalKgs)


                ' Get details footer data
                Dim TCEs As Decimal = 0
                Dim Kgs2 As Decimal = 0

                ' Per packrun, FillByWeight rows are converted by dividing weight by that run's kg
                ' per tray, e.g. 120 kg at 12 kg per tray adds 10 TCEs; other rows add their
                ' ProductTCEs.
                For Each item In rows.GroupBy(Function(r) r("PackrunId"))
                    _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, item.Key)
                    For Each dr In item
                        If CBool(dr("FillByWeight")) = True Then
                            ' Reject
                            Dim weight = dr.NzDec("PackedWeight")
                            TCEs += weight / _rejectTrays
                            Kgs2 += weight
                        Else
                            ' Non reject
                            TCEs += dr.NzDec("ProductTCEs")
                            Kgs2 += dr.NzDec("PackedWeight")
                        End If
                    Next
                Next


                Me.lblTCEsdetail.Text = Format(TCEs, "#,0.00")
                Me.lblKgsDetail.Text = Format(Kgs2, "#,0.00")

                ' Packed quantity is summed over the same matched rows.
                XrTableCell7.Text = rows.Sum(Function(y) y.NzInt("PackedQuantity"))

            End If
        End If

    End Sub

    ''' <summary>
    ''' Grade-level footer; it is cancelled for non-marketable rows and otherwise prints grade
    ''' totals, the weighted average size, and adds to the running marketable totals.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

        Dim marketable As Boolean = GetCurrentColumnValue("Marketable")

        If Not marketable Then
            e.Cancel = True
            Exit Sub
        End If

        ' Each grade 
        Dim gradeCode As String = GetCurrentColumnValue("GradeCode")

        Dim grandTotalPackedWeight = _totalPackedWeight

        Dim packoutDt As DataTable = Me.DataSource
        Dim totalTCE As Decimal = 0
        Dim totalKgs As Decimal = 0
        ' Get footer info
        If (packoutDt.Rows.Count > 0) Then
            Dim rows = packoutDt.AsEnumerable.Where(Function(row) row.NzStr("GradeCode") = gradeCode)

            If rows.Count <> 0 Then
                Dim dt As DataTable = rows.CopyToDataTable

                Dim gradeTotalPackedWeight = rows.Sum(Function(row) row.NzDec("PackedWeight"))
                ' A zero grade weight leaves % of total at 0.
                If gradeTotalPackedWeight Then
                    ' Calculate % of Total
                    If grandTotalPackedWeight <> 0 Then
                        totalTCE = gradeTotalPackedWeight / grandTotalPackedWeight
                    Else
                        totalTCE = 0
                    End If

                End If

                ' % of grade should be the same as the total on this level
                ' Calculate % Of Grade
                Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
                Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", totalTCE)

                If CBool(GetCurrentColumnValue("Marketable")) Then
                    'get average size
                    dt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                    dt.Columns.Add(New DataColumn("Average", GetType(Decimal)))

                    Dim averageRRCount As Decimal = 0
                    Dim sizeCount As Decimal = 0
                    Dim weightShare As Decimal = 0
                    ' Average size is each row's size count weighted by its share of grade weight;
                    ' e.g. count 60 at 600 kg and 72.5 at 400 kg of a 1000 kg grade give 36 + 29 =
                    ' 65.00.
                    For Each row As DataRow In dt.Rows
                        Dim mmCount = row.NzStr("MMCount")
                        Dim countMin = row.NzInt("MMCountMin")
                        Dim countMax = row.NzInt("MMCountMax")
                        ' A zero maximum means the row has a single count, so the minimum is used
                        ' alone.
                        If countMax = 0 Then
                            sizeCount = countMin
                        Else
                            ' Midpoint of the size range, e.g. 70 and 75 give 72.5.
                            sizeCount = ((countMin + countMax) / 2)
                        End If
                        weightShare = 0

                        If gradeTotalPackedWeight <> 0 Then
                            weightShare = row.NzDec("PackedWeight") / gradeTotalPackedWeight
                        End If
                        averageRRCount += sizeCount * weightShare

                    Next

                    Me.lblAverageSize.Text = String.Format("{0:0.00} (avg.)", averageRRCount)
                Else
                    Me.lblAverageSize.Text = String.Empty
                End If

                Dim TCEs As Decimal = 0
                Dim KGs2 As Decimal = 0
                ' Rows split into weight-filled and count-filled groups; only the weight-filled
                ' group needs conversion to TCEs.
                For Each pekrowgroup In rows.GroupBy(Function(x) x("FillByWeight"))

                    If CBool(pekrowgroup(0)("FillByWeight")) Then
                        ' Stores the current packrun's tray weight for the report footer's tray
                        ' comment.
                        _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, GetCurrentColumnValue("PackrunId"))
                        Dim rweight As Decimal = pekrowgroup.Sum(Function(x) x.NzDec("PackedWeight"))
                        ' Each packrun's kilograms are divided by that packrun's own tray weight.
                        Dim rTce = ReportHelper.WeightFilledTces(_sysArgs, pekrowgroup)
                        TCEs += rTce
                        KGs2 += rweight
                        ' Both branches add to the running marketable totals that GroupFooter4
                        ' prints.
                        _totalMarketableTces += rTce
                        _totalMarketableKgs += rweight
                    Else
                        TCEs += pekrowgroup.Sum(Function(x) x.NzDec("ProductTCEs"))
                        KGs2 += pekrowgroup.Sum(Function(x) x.NzDec("PackedWeight"))
                        _totalMarketableTces += pekrowgroup.Sum(Function(x) x.NzDec("ProductTCEs"))
                        _totalMarketableKgs += pekrowgroup.Sum(Function(x) x.NzDec("PackedWeight"))
                    End If
                Next


                Me.lblKGsTotal.Text = Format(KGs2, "#,0.00")
                Me.lblTCETotal.Text = Format(TCEs, "#,0.00")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Marketable/reject footer: labels the section, prints its % of the grand weight, and prints
    ''' its kg and TCE totals.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint


        Dim marketable As Boolean = GetCurrentColumnValue("Marketable")

        Dim grandTotalPackedWeight = _totalPackedWeight

        Me.lblMarketable.Text = If(GetCurrentColumnValue("Marketable"), "Total Marketable Fruit", "Total Rejects")

        Dim totalTCE As Decimal = 0

        Dim packoutDt As DataTable = Me.DataSource

        ' As these rejects are by weight we need to convert to TCEs
        Dim rowsmarkret = packoutDt.AsEnumerable.Where(Function(row) row("Marketable") = marketable)


        ' With no matching rows the footer is cancelled, though the totals below are still
        ' computed.
        If rowsmarkret.Count > 0 Then
            Dim rowsmar As EnumerableRowCollection(Of DataRow) = rowsmarkret.CopyToDataTable.AsEnumerable
            Dim total As Decimal = rowsmar.Sum(Function(row) row.NzDec("PackedWeight"))

            If total Then

                ' Calculate % of Total
                If grandTotalPackedWeight <> 0 Then
                    totalTCE = total / grandTotalPackedWeight
                Else
                    totalTCE = 0
                End If

            End If

            Me.lblMarketablePercent.Text = String.Format("{0:0.00%}", totalTCE)
        Else
            e.Cancel = True

        End If
        Dim totalKgs As Decimal = 0
        Dim totalTCEs As Decimal = 0

        ' Marketable totals are the sums gathered by the grade footers; reject totals are computed
        ' here from this section's rows.
        If marketable Then

            totalKgs = _totalMarketableKgs
            totalTCEs = _totalMarketableTces

        Else
            For Each item In rowsmarkret.GroupBy(Function(x) CBool(x("FillByWeight")))
                Dim weight = item.Sum(Function(x) x.NzDec("PackedWeight"))
                If CBool(item(0)("FillByWeight")) Then
                    ' Each packrun's weighed rejects are converted to TCEs with that packrun's
                    ' own kg per tray.
                    totalTCEs += ReportHelper.WeightFilledTces(_sysArgs, item)
                Else
                    totalTCEs += item.Sum(Function(x) x.NzDec("ProductTCEs"))
                End If
                totalKgs += weight
            Next
        End If

        Me.lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")
        Me.lblTotalTCEMarketable.Text = Format(totalTCEs, "#,0.00")

    End Sub


    ''' <summary>
    ''' LoadSummaryData must run before SetYtdChartData, which reads YearToDateData from the YTD
    ''' summary subreport set here.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        LoadChartData()
        LoadSummaryData()
        SetYtdChartData()
        LoadScaleRebateReport()
        Me.lblTraysComment.Text = String.Format("Reject Trays are calculated at {0}kg per Tray", Format(Me._rejectTrays, "0.00"))
        ' The tray comment appears only when a footer stored a positive kg-per-tray value.
        Me.lblTraysComment.Visible = (Me._rejectTrays > 0)

    End Sub

    ''' <summary>
    ''' Looks up the summary rows for the current packrun and returns the weight of the first
    ''' product whose grade is waste.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal

        Dim filters As New PackrunSummary.FilterArguments
        filters.PackrunId("=") = Me.GetCurrentColumnValue("PackrunId")
        Dim dt As DataTable = New BusinessObjects.PackrunSummary(_sysArgs).FetchList(filters)

        For Each row As DataRow In dt.Rows

            Dim product As New Product(_sysArgs)
            If product.OpenRecord(row("ProductId")).Result = IMethodResult.MethodResultStatus.Success AndAlso product.Grade.IsWaste Then
                Return product.Weight
            End If
        Next
    End Function

    ''' <summary>
    ''' The size distribution chart uses the report's own filtered table; DataMember and DataAdapter
    ''' are cleared so that table is used as is.
    ''' </summary>
    Private Sub LoadChartData()

        Dim sizeDistChart As New RunPackoutReportSizeDistSub(_sysArgs, "Packrun Summary", False)
        sizeDistChart.DataSource = Me.DataSource
        sizeDistChart.DataMember = ""
        sizeDistChart.DataAdapter = Nothing
        Me.XrSubPackrunSizeData.ReportSource = sizeDistChart

    End Sub

    Private Sub LoadSummaryData()

        ' The YTD summary receives the mode, packrun ids, batch codes and latest run date gathered
        ' in LoadReport.
        Dim summaryReport As New PackrunSummaryYTDSub(_sysArgs, _reportMode, _packrunIds, _batchCodes, _ytdStartDate)
        summaryReport.DataMember = ""
        summaryReport.DataAdapter = Nothing
        Me.XrSubSummaryYTD.ReportSource = summaryReport

    End Sub

    Private Sub SetYtdChartData()

        ' Only the standard format shows the YTD size chart; the others hide it.
        If _reportFormat <> PackoutReportFormat.PackoutReportFormatIndex.DalvatroStandardReport Then
            Me.XrSubYtdSizeData.Visible = False
            Exit Sub
        End If

        Dim sizeDistChart2 As New RunPackoutReportSizeDistSub(_sysArgs, "YTD Summary", True)
        sizeDistChart2.DataSource = CType(Me.XrSubSummaryYTD.ReportSource, PackrunSummaryYTDSub).YearToDateData
        sizeDistChart2.DataMember = ""
        sizeDistChart2.DataAdapter = Nothing
        Me.XrSubYtdSizeData.ReportSource = sizeDistChart2

    End Sub

    ''' <summary>
    ''' The rebate subreport is hidden when rebates are off or when its data comes back null or
    ''' empty.
    ''' </summary>
    Private Sub LoadScaleRebateReport()

        If Not _useScaleRebate Then
            Me.subScaleRebateReport.Visible = False
            Exit Sub
        End If

        Dim rebateRep As New PackrunScaleRebateReport(_sysArgs)

        Dim rebateDt As DataTable = rebateRep.CreateReportData(_packrunIds, DirectCast(Me.DataSource, DataTable))

        If rebateDt Is Nothing OrElse rebateDt.Rows.Count = 0 Then
            Me.subScaleRebateReport.Visible = False
        Else
            rebateRep.DataSource = rebateDt
            Me.subScaleRebateReport.ReportSource = rebateRep
        End If

    End Sub

    Private Sub PageFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint


    End Sub

    ''' <summary>
    ''' Fills the grower note, the supplier, produce and variety labels, and the run date range from
    ''' the report's data.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint

        Me.txtGrowerNote.Text = _growerNote

        ' Get Suppliers On The Report
        Dim report As EnumerableRowCollection(Of DataRow) = DirectCast(Me.DataSource, DataTable).AsEnumerable
        ' With no data rows, the grower note is still set but the other labels keep their designed
        ' text.
        If Not report.Any() Then Exit Sub

        ' More than one distinct value prints "Mixed".
        If report.Select(Function(x) x("SupplierCode")).Distinct().Count() > 1 Then
            Me.lblSupplier.Text = "Mixed supplier"
        Else
            Me.lblSupplier.Text = String.Format("{0} - {1}", report.Select(Function(x) x("SupplierCode")).First(), report.Select(Function(x) x("SupplierDescription")).First())
        End If

        If report.Select(Function(x) x("ProduceDescription")).Distinct().Count() > 1 Then
            Me.lblProduce.Text = "Mixed Produce"
        Else
            Me.lblProduce.Text = report.Select(Function(x) x("ProduceDescription")).First()
        End If

        If report.Select(Function(x) x("VarietyDescription")).Distinct().Count() > 1 Then
            Me.lblVarieties.Text = "Mixed Variety"
        Else
            Me.lblVarieties.Text = report.Select(Function(x) x("VarietyDescription")).First()
        End If

        ' set date
        Dim startDate As DateTime = report.Min(Function(x) CDate(x("StartDateTime")))
        Dim completedDate As DateTime = report.Max(Function(x) CDate(x("StartDateTime")))
        Me.lblRunDate.Text = startDate.ToShortDateString & " - " & completedDate.ToShortDateString

        report = Nothing

    End Sub

#End Region

End Class
