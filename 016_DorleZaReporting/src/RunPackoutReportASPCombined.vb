' Builds a combined packout report over one or more packruns from a caller-supplied DataTable of
' packrun rows. LoadReport replaces that table with rows from the packout summary view, filtered
' by those packruns and by packrun type. The band BeforePrint handlers then derive per-size,
' per-grade and marketable/reject figures from it. _totalPackedWeight, set during the load, is the
' denominator of every percent-of-total label. GroupFooter2 adds marketable TCEs and kilograms
' into fields that GroupFooter4 reads, so every marketable grade footer must print before the
' marketable footer. The report footer then attaches the size-distribution, YTD summary and scale
' rebate subreports.
Imports System.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Callers must set DataSource to a DataTable that has PackrunID and StartDateTime columns, then
''' call LoadReport before the report prints.
''' </summary>
Public Class RunPackoutReportASPCombined
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport

#Region "Member Variables"
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Holds the distinct packrun ids from the caller's table, plus regrade packruns when child
    ''' packruns are shown. It holds only -99 when the table is empty, so the view filter still gets
    ''' a value. It is also passed to the YTD and scale rebate subreports.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    Private _batchCodes As List(Of String)
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _showChildPackruns As Boolean
    Private _rejectTces As Decimal
    ''' <summary>
    ''' Overwritten by each tray-weight lookup in the footers. The report footer shows only the last
    ''' value looked up.
    ''' </summary>
    Private _rejectTrays As Decimal
    Private _reportFormat As PackoutReportFormat.PackoutReportFormatIndex
    Private _useScaleRebate As Boolean
    ''' <summary>
    ''' Adds one TotalPackedWeight per packrun of the loaded table. It is the denominator for the
    ''' percent-of-total labels in all three footers.
    ''' </summary>
    Private _totalPackedWeight As Decimal
    Private _growerNote As String
    Private _ytdStartDate As Date
    ''' <summary>
    ''' Running marketable totals, added to by each marketable grade footer and read by GroupFooter4
    ''' for the marketable total line.
    ''' </summary>
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0
    Private _handlingUnitIds As List(Of Integer)
    Private _reportMode As CombinedPackoutReportFactory.ReportMode

#End Region

    Public Sub New(sysArgs As ISystemArguments, reportTitle As String, showInwardsReceiptInformation As Boolean, showChildPackruns As Boolean, growerNote As String)
        InitializeComponent()
        _sysArgs = sysArgs
        _showChildPackruns = showChildPackruns
        _growerNote = growerNote

        ' Both registry values are read once, here. SetReportLayout below depends on
        ' _reportFormat, so this assignment must come first.
        _reportFormat = CType(Registry.AppReg(_sysArgs).PackoutReportFormatId, PackoutReportFormat.PackoutReportFormatIndex)
        _useScaleRebate = Registry.AppReg(_sysArgs).UseScaleRebates
        SetOrganiationDetails()
        SetReportLayout()
    End Sub

#Region "Private Methods"
    Private Sub SetOrganiationDetails()
        With Registry.AppReg(_sysArgs)
            Reporting.ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            Reporting.ReportHelper.SetLabelText(Me, lblOrganisationName.Name, .OrganisationName)
        End With
    End Sub

    ''' <summary>
    ''' Arranges subreports and bindings that depend on the registry format and on the handling-unit
    ''' grouping.
    ''' </summary>
    Private Sub SetReportLayout()
        ' Both original locations are captured before either control moves. In the
        ' GaltatiaFreshPack format the second assignment therefore uses the pre-swap position, and
        ' the two subreports trade places.
        Dim packrunSizeDataLocation As PointF = XrSubPackrunSizeData.LocationF
        Dim ytdSummaryDataLocation As PointF = XrSubSummaryYTD.LocationF

        If _reportFormat = PackoutReportFormat.PackoutReportFormatIndex.GaltatiaFreshPack Then
            XrSubPackrunSizeData.LocationF = New PointF(ytdSummaryDataLocation.X, ytdSummaryDataLocation.Y + 0)
            XrSubSummaryYTD.LocationF = New PointF(packrunSizeDataLocation.X, packrunSizeDataLocation.Y)
        End If

        ' Groups the detail by HandlingUnitCode, ascending, and binds the pack-type column and
        ' count label to HandlingUnitCode and FruitPerPack.
        GroupHeader1.GroupFields.AddRange(New GroupField() {New GroupField("HandlingUnitCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})

        colDetailPackType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {
                                              New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.HandlingUnitCode")})
        lblCountDetail.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {
                                              New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.FruitPerPack")})
    End Sub

    ''' <summary>
    ''' Replaces DataSource with the processed view rows. Every BeforePrint handler below reads that
    ''' replaced table, not the caller's original one.
    ''' </summary>
    Public Sub LoadReport(reportMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport
        _reportMode = reportMode
        _packrunIds = (From x As DataRow In CType(DataSource, DataTable) Select CType(x("PackrunID"), Integer)).Distinct.ToList
        _packrunIds = If(_packrunIds.Count = 0, New List(Of Integer) From {-99}, _packrunIds)

        If _showChildPackruns Then
            Dim packrun As New Packrun(_sysArgs)
            ' Iterates a copy because the loop appends to _packrunIds, and changing a list while
            ' enumerating it would throw. Only one level is followed: appended regrade ids are not
            ' examined again. The same Packrun object is reused for every OpenRecord call.
            For Each iP As Integer In _packrunIds.ToList
                If packrun.OpenRecord(iP).Result = IMethodResult.MethodResultStatus.Success Then
                    If packrun.RegradePackrunId > 0 Then
                        _packrunIds.Add(packrun.RegradePackrunId)
                    End If
                End If
            Next
        End If

        Dim filterArgs As New vw_RunPackoutSummaryReportASP.FilterArguments
        filterArgs.PackrunIds("=") = _packrunIds
        ' Any mode other than Original or Final sets no packrun-type filter.
        Select Case reportMode
            Case CombinedPackoutReportFactory.ReportMode.Original
                ' Original keeps packrun type 1 only. Final also keeps type 4.
                filterArgs.PackrunTypeIds("=") = {1}.ToList
            Case CombinedPackoutReportFactory.ReportMode.Final
                filterArgs.PackrunTypeIds("=") = {1, 4}.ToList
        End Select

        ' Latest run start, moved to end of day. An empty caller's table gives the default date.
        _ytdStartDate = (From x As DataRow In CType(DataSource, DataTable) Select CType(x("StartDateTime"), Date).EndOfDay).DefaultIfEmpty.Max
        ' Ordered by Tag. When the filter returns no rows, the table keeps the view's columns.
        _packoutReportDt = New vw_RunPackoutSummaryReportASP(_sysArgs, Nothing).ListAsDataTable(filterArgs).AsEnumerable.OrderBy(Function(x) x("Tag")).CopyToDataTableElseClone
        ' Distinct batch codes of the view rows. These go to the YTD subreport.
        _batchCodes = (From row In _packoutReportDt.AsEnumerable Select row.NzStr("BatchCode")).Distinct.ToList

        'Calculate the Tipped Weight for the current packrun
        Dim tippedWeight As Decimal
        Select Case reportMode
            Case CombinedPackoutReportFactory.ReportMode.Final
                ' Final mode sums PackedWeight over non-regrade rows only. Original uses one
                ' TotalPackedWeight per packrun, kept as a decimal; for example, 1200.6 stays
                ' 1200.6.
                tippedWeight = (From row In _packoutReportDt.AsEnumerable Where Not CBool(row("IsRegrade")) Select row.NzDec("PackedWeight")).Sum
            Case Else
                ' With no rows, tippedWeight stays 0. Otherwise, for example, rows with
                ' TotalPackedWeight 500, 500 (packrun 10) and 300 (packrun 11) group into two
                ' packruns and give 500 + 300 = 800.
                If _packoutReportDt.Rows.Count > 0 Then
                    Dim grp = From x As DataRow In _packoutReportDt.AsEnumerable Group By g = x("PackrunId") Into Group
                    tippedWeight = (From x In grp Select CDec(x.Group.First.Item("TotalPackedWeight"))).Sum
                End If
        End Select

        ' The column is added after the rows exist, so every row takes the same total through
        ' DefaultValue.
        Dim tippedWeightColumn As DataColumn = New DataColumn("TippedWeight", GetType(Decimal))
        tippedWeightColumn.DefaultValue = tippedWeight
        _packoutReportDt.Columns.Add(tippedWeightColumn)

        Dim dv As DataView = _packoutReportDt.DefaultView

        ' Final mode hides regrade rows from the printed report after the tipped weight has been
        ' summed without them. ToTable copies the filtered view into a new table.
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            dv.RowFilter = "IsRegrade = False"
        End If
        DataSource = dv.ToTable

        ' Runs after DataSource is replaced, so the total covers only the packruns left after the
        ' regrade filter.
        CalculateTotalPackedWeight()
    End Sub

    ''' <summary>
    ''' Takes the first row's TotalPackedWeight for each PackrunId and adds it to whatever the field
    ''' already holds. For example, packrun 10 rows carrying 800 and packrun 11 rows carrying 400
    ''' add 1200.
    ''' </summary>
    Private Sub CalculateTotalPackedWeight()
        For Each packrunGroup In CType(DataSource, DataTable).AsEnumerable.GroupBy(Function(row) row.NzInt("PackrunId"))
            _totalPackedWeight += packrunGroup(0).NzDec("TotalPackedWeight")
        Next
    End Sub

    ''' <summary>
    ''' Fills one size/pack-type line of a grade. It matches rows on the current GradeCode,
    ''' ProductSizeCode and HandlingUnitCode and reports their share of the packrun total and of the
    ''' grade. For example, 150 kg in the line, 600 kg in the grade and 1200 kg in total print
    ''' 12.50% and 25.00%.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim gradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim productSizeCode As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim handlingUnitCode As String = CStr(GetCurrentColumnValue("HandlingUnitCode"))
        Dim totalTippedWeightForTrays As Decimal = _totalPackedWeight
        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim dt As DataTable = CType(DataSource, DataTable)
        Dim percentOfTotal As Decimal = 0.0
        Dim percentOfGrade As Decimal = 0.0
        Dim totalGradeTippedWeight As Decimal

        ' Returns before any label is set when the table or the matching line is empty.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dtBySizeAndPackType As EnumerableRowCollection(Of DataRow) = From row As DataRow In dt Where row.NzStr("GradeCode") = gradeCode AndAlso
                                                                                                          row.NzStr("ProductSizeCode") = productSizeCode AndAlso
                                                                                                          row.NzStr("HandlingUnitCode") = handlingUnitCode

        Dim dtByGrade As EnumerableRowCollection(Of DataRow) = From dr As DataRow In dt Where dr("GradeCode") = gradeCode

        Dim totalGradeWeight As Decimal = (From dr As DataRow In dtByGrade Select dr.NzDec("PackedWeight")).Sum

        If (dtBySizeAndPackType.Count = 0) Then
            Exit Sub
        End If

        totalGradeTippedWeight = (From row As DataRow In dtBySizeAndPackType Select row.NzDec("PackedWeight")).Sum


        ' Non-marketable lines get a bottom border on the last table row, with left and right
        ' edges on its end cells. Marketable lines clear every cell and keep only the left and
        ' right edges.
        If marketable = False Then
            tblDetail.Borders = tblDetail.Borders Or BorderSide.Bottom
            Dim cells = tblDetail.Rows.LastRow.Cells
            For Each cl As XRTableCell In cells
                cl.Borders = BorderSide.Bottom
                If cl Is cells(0) Then
                    cl.Borders = cl.Borders Or BorderSide.Left

                ElseIf cl Is (tblDetail.Rows.LastRow.Cells(cells.Count - 1)) Then
                    cl.Borders = cl.Borders Or BorderSide.Right
                End If
            Next
        Else
            For Each row In tblDetail.Rows
                For Each cl As XRTableCell In row.cells
                    cl.Borders = BorderSide.None
                    If cl Is row.cells(0) Then
                        cl.Borders = cl.Borders Or BorderSide.Left
                    ElseIf cl Is tblDetail.Rows.LastRow.Cells(row.cells.Count - 1) Then
                        cl.Borders = cl.Borders Or BorderSide.Right
                    End If
                Next
            Next
        End If

        ' Both percentages stay 0 when the line weight is 0. Each one also falls back to 0 when
        ' its own denominator is 0, rather than dividing.
        If totalGradeTippedWeight <> 0 Then
            'Calculate the percentage of total tipped weight for the trays that belong to this grade
            If totalTippedWeightForTrays <> 0 Then
                percentOfTotal = totalGradeTippedWeight / totalTippedWeightForTrays
            Else
                percentOfTotal = 0.0
            End If
            If totalGradeWeight <> 0 Then
                percentOfGrade = totalGradeTippedWeight / totalGradeWeight
            Else
                percentOfGrade = 0.0
            End If
        End If

        lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
        lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGrade)

        ' Weight-filled lines derive TCEs from kilograms through WeightFilledTces. Other lines sum
        ' the stored ProductTCEs. The tray weight looked up here, from the current row's packrun,
        ' feeds the report footer comment.
        If GetCurrentColumnValue("FillByWeight") Then
            _rejectTrays = Reporting.ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CType(GetCurrentColumnValue("PackrunId"), Integer))

            Dim rejectKgs As Decimal = (From x As DataRow In dtBySizeAndPackType Select x.NzDec("PackedWeight")).Sum
            ' Each packrun's kilograms are divided by that packrun's own tray weight.
            _rejectTces = Reporting.ReportHelper.WeightFilledTces(_sysArgs, dtBySizeAndPackType)
            lblTCEsdetail.Text = Format(_rejectTces, "#,0.00")
            lblKgsDetail.Text = Format(rejectKgs, "#,0.00")
        Else
            lblTCEsdetail.Text = Format((From s As DataRow In dtBySizeAndPackType Select s.NzDec("ProductTCEs")).Sum, "#,0.00")
            lblKgsDetail.Text = Format((From y As DataRow In dtBySizeAndPackType Select y.NzDec("PackedWeight")).Sum, "#,0.00")
        End If
        ' Sums PackedQuantity as an Integer and assigns it to Text through VB's implicit
        ' conversion.
        XrTableCell7.Text = (From y As DataRow In dtBySizeAndPackType Select y.NzInt("PackedQuantity")).Sum
    End Sub

    ''' <summary>
    ''' Grade subtotal. Non-marketable grades cancel the band, so reject grades print no subtotal
    ''' and add nothing to the marketable running totals.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

        If Not CBool(GetCurrentColumnValue("Marketable")) Then
            e.Cancel = True
        Else
            Dim gradecode As String = CStr(GetCurrentColumnValue("GradeCode"))
            Dim totalTippedWeightForTrays As Decimal = _totalPackedWeight
            Dim dt As DataTable = CType(DataSource, DataTable)
            Dim percentOfTotal As Decimal = 0.0
            Dim totalGradeTippedWeight As Decimal
            Dim grpDt As DataTable

            If dt.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Despite its name, this collection holds every row of the current grade, across all
            ' sizes and pack types.
            Dim dtBySizeAndPackType As EnumerableRowCollection(Of DataRow) = From row As DataRow In dt Where row.NzStr("GradeCode") = gradecode

            If dtBySizeAndPackType.Count = 0 Then
                Exit Sub
            End If

            grpDt = dtBySizeAndPackType.CopyToDataTable()

            'Sum the product weights in the dtBySizeAndPackType datatable
            totalGradeTippedWeight = (From row As DataRow In dtBySizeAndPackType Select row.NzDec("PackedWeight")).Sum

            If totalGradeTippedWeight <> 0 Then
                'Calculate the percentage of total tipped weight for the trays that belong to this grade
                If totalTippedWeightForTrays <> 0 Then
                    percentOfTotal = totalGradeTippedWeight / totalTippedWeightForTrays
                Else
                    percentOfTotal = 0.0
                End If
            End If

            ' The grade's own total is always shown as 100.00% of the grade.
            lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
            lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", percentOfTotal)

            If CBool(GetCurrentColumnValue("Marketable")) Then
                'If marketable then get the Avergage MMCount for the Grade, else return an empty string
                grpDt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
                grpDt.Columns.Add(New DataColumn("Average", GetType(Decimal))) ' For cachinng value for labels
                ' Weighted average count: each row's count (MMCountMin, or the midpoint of min and
                ' max) is weighted by its share of the grade's packed weight. For example, 300 kg
                ' at 70–75 and 200 kg at 80 give 72.5 × 0.6 + 80 × 0.4 = 75.50.
                Dim runningAverageCount As Decimal = 0
                For Each dr As DataRow In grpDt.Rows
                    Dim count As String = dr.NzStr("MMCount")
                    Dim countMin As Integer = dr.NzInt("MMCountMin")
                    Dim countMax As Integer = dr.NzInt("MMCountMax")
                    Dim productCount As Decimal
                    ' A MMCountMax of 0 means a single count. Otherwise the midpoint keeps its
                    ' fraction, so 70 and 75 give 72.5.
                    If countMax = 0 Then
                        productCount = countMin
                    Else
                        productCount = (countMin + countMax) / 2
                    End If
                    Dim percentOfTotalAverageSizeWeight As Decimal = 0
                    'Get the Percentage of the product weight 
                    'Then calculate the Running Average that will represent the total average size for the footer
                    If totalGradeTippedWeight <> 0 Then
                        percentOfTotalAverageSizeWeight = dr.NzDec("PackedWeight") / totalGradeTippedWeight
                    End If
                    runningAverageCount += productCount * percentOfTotalAverageSizeWeight
                Next
                lblAverageSize.Text = String.Format("{0:0.00} (avg.)", runningAverageCount)
            Else
                lblAverageSize.Text = String.Empty
            End If

            Dim marketableTces As Decimal = 0
            Dim marketableKgs As Decimal = 0
            ' Splits the grade's rows by FillByWeight. Weight-filled rows convert kilograms to
            ' TCEs per packrun. For example, packrun 10 with 240 kg and a 12 kg tray weight gives
            ' 20 TCEs. Both branches add to the grade labels and to the running marketable totals.
            For Each fillGroup In dtBySizeAndPackType.GroupBy(Function(x As DataRow) x("FillByWeight"))
                If CBool(fillGroup(0).Item("FillByWeight")) Then
                    ' Per-tray weight is looked up for each packrun in the group, and that
                    ' packrun's kilograms are divided by it.
                    Dim totalKgs As Decimal = (From row As DataRow In fillGroup Select row.NzDec("PackedWeight")).Sum
                    Dim tces As Decimal = 0
                    For Each packrunGroup In fillGroup.GroupBy(Function(row As DataRow) row.NzInt("PackrunId"))
                        _rejectTrays = Reporting.ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, packrunGroup.Key)
                        tces += (From row As DataRow In packrunGroup Select row.NzDec("PackedWeight")).Sum / _rejectTrays
                    Next
                    marketableTces += tces
                    marketableKgs += totalKgs
                    _totalMarketableTces += tces
                    _totalMarketableKgs += totalKgs
                Else
                    Dim totalKgs As Decimal = (From row As DataRow In fillGroup Select row.NzDec("PackedWeight")).Sum
                    Dim totalTces As Decimal = (From row As DataRow In fillGroup Select row.NzDec("ProductTCEs")).Sum
                    marketableTces += totalTces
                    marketableKgs += totalKgs
                    _totalMarketableTces += (From row As DataRow In fillGroup Select row.NzDec("ProductTCEs")).Sum
                    _totalMarketableKgs += (From y In fillGroup Select y.NzDec("PackedWeight")).Sum
                End If
            Next
            lblKGsTotal.Text = Format(marketableKgs, "#,0.00")
            lblTCETotal.Text = Format(marketableTces, "#,0.00")
        End If
    End Sub

    ''' <summary>
    ''' Marketable or reject footer. Its percentage is the packed weight of all rows with this
    ''' Marketable flag divided by _totalPackedWeight. The band is cancelled when no rows carry the
    ''' flag.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim totalTippedWeight As Decimal = _totalPackedWeight
        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

        Dim totalPercentage As Decimal = 0

        Dim dtByMarketable As EnumerableRowCollection(Of DataRow) = From row As DataRow In CType(DataSource, DataTable) Where row("Marketable") = marketable

        If dtByMarketable.Count > 0 Then
            Dim grpByMarketable As DataTable = dtByMarketable.CopyToDataTable

            Dim totalWeight As Decimal = (From row As DataRow In grpByMarketable Select row.NzDec("PackedWeight")).Sum

            If totalWeight <> 0 Then
                'Calcualte total percentage
                If totalTippedWeight <> 0 Then
                    totalPercentage = totalWeight / totalTippedWeight
                Else
                    totalPercentage = 0
                End If
            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", totalPercentage)
        Else
            e.Cancel = True
        End If

        Dim totalTces As Decimal = 0
        Dim totalKgs As Decimal = 0

        ' Marketable totals come from the running fields built by GroupFooter2. Reject totals are
        ' computed here, with TCEs split by FillByWeight just as in the grade footer.
        If marketable Then
            totalKgs = _totalMarketableKgs
            totalTces = _totalMarketableTces
        Else
            For Each rejectGroup In dtByMarketable.GroupBy(Function(x As DataRow) CBool(x("FillByWeight")))
                Dim totalKgRejects As Decimal = (From row In rejectGroup Select row.NzDec("PackedWeight")).Sum
                If CBool(rejectGroup(0).Item("FillByWeight")) Then
                    ' Each packrun's kilograms are divided by that packrun's own tray weight.
                    totalTces += Reporting.ReportHelper.WeightFilledTces(_sysArgs, rejectGroup)
                Else
                    totalTces += (From row As DataRow In rejectGroup Select row.NzDec("ProductTCEs")).Sum
                End If
                totalKgs += totalKgRejects
            Next
        End If

        lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")
        lblTotalTCEMarketable.Text = Format(totalTces, "#,0.00")

    End Sub

    ''' <summary>
    ''' SetYtdChartData reads the ReportSource that LoadSummaryData assigns, so these calls must
    ''' keep this order. The tray comment shows the last tray weight looked up and stays hidden
    ''' unless that weight is above 0.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        LoadChartData()
        LoadSummaryData()
        SetYtdChartData()
        LoadScaleRebateReport()

        lblTraysComment.Text = String.Format("Reject Trays are calculated at {0}kg per Tray", Format(_rejectTrays, "0.00"))
        lblTraysComment.Visible = _rejectTrays > 0
    End Sub

    ''' <summary>
    ''' Returns the Weight of the first product, among the current packrun's summaries, whose grade
    ''' is waste. When none matches, the function ends without a Return and yields 0.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim filterArgs As PackrunSummary.FilterArguments = New PackrunSummary.FilterArguments()
        filterArgs.PackrunId("=") = GetCurrentColumnValue("PackrunId")
        Dim lstPackrunSummaries As DataTable = New PackrunSummary(_sysArgs).FetchList(filterArgs)

        For Each drPackrunSummary As DataRow In lstPackrunSummaries.Rows
            Dim product As New Product(_sysArgs)
            If product.OpenRecord(drPackrunSummary("ProductId")).Result = IMethodResult.MethodResultStatus.Success Then
                If product.Grade.IsWaste Then
                    Return product.Weight
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' The size-distribution subreport gets the processed table, already regrade-filtered in Final
    ''' mode.
    ''' </summary>
    Private Sub LoadChartData()
        Dim rprt As New RunPackoutReportSizeDistSub(_sysArgs, "Packrun Summary", False)
        rprt.DataSource = CType(DataSource, DataTable)
        rprt.DataMember = ""
        rprt.DataAdapter = Nothing
        XrSubPackrunSizeData.ReportSource = rprt
    End Sub

    ''' <summary>
    ''' The YTD subreport receives the report mode, the packrun ids including regrades, the batch
    ''' codes and the latest run date computed by LoadReport.
    ''' </summary>
    Private Sub LoadSummaryData()
        Dim rprt As New PackrunSummaryYTDSub(_sysArgs, _reportMode, _packrunIds, _batchCodes, _ytdStartDate)
        rprt.DataMember = ""
        rprt.DataAdapter = Nothing
        XrSubSummaryYTD.ReportSource = rprt
    End Sub

    Private Sub SetYtdChartData()
        ' The YTD size chart exists only for the GaltatiaFreshPack format.
        If _reportFormat <> PackoutReportFormat.PackoutReportFormatIndex.GaltatiaFreshPack Then
            XrSubYtdSizeData.Visible = False
        Else
            Dim rprt As New RunPackoutReportSizeDistSub(_sysArgs, "YTD Summary", True)
            ' Uses the year-to-date data held by the YTD subreport, which LoadSummaryData must
            ' already have created.
            rprt.DataSource = CType(XrSubSummaryYTD.ReportSource, PackrunSummaryYTDSub).YearToDateData
            rprt.DataMember = ""
            rprt.DataAdapter = Nothing
            XrSubYtdSizeData.ReportSource = rprt
        End If
    End Sub

    ''' <summary>
    ''' The scale rebate subreport stays hidden when the registry flag is off, or when its data
    ''' comes back as Nothing or with no rows.
    ''' </summary>
    Private Sub LoadScaleRebateReport()
        If Not _useScaleRebate Then
            subScaleRebateReport.Visible = False
        Else
            Dim rprt As New PackrunScaleRebateReport(_sysArgs)
            Dim dt As DataTable = rprt.CreateReportData(_packrunIds, CType(DataSource, DataTable))
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                subScaleRebateReport.Visible = False
            Else
                rprt.DataSource = dt
                subScaleRebateReport.ReportSource = rprt
            End If
        End If

    End Sub

    Private Sub PageFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint
    End Sub

    ''' <summary>
    ''' The grower note is set before the empty check, so it prints even when no rows are loaded.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        txtGrowerNote.Text = _growerNote

        With CType(DataSource, DataTable).AsEnumerable()
            If Not .Any() Then Exit Sub
            'Set Supplier
            If .Select(Function(x) x("SupplierCode")).Distinct.Count > 1 Then
                lblSupplier.Text = "Mixed supplier"
            Else
                lblSupplier.Text = String.Format("{0} - {1}", .Select(Function(x) x("SupplierCode")).First, .Select(Function(x) x("SupplierDescription")).First)
            End If

            'Set Produce
            If .Select(Function(x) x("ProduceDescription")).Distinct.Count > 1 Then
                lblProduce.Text = "Mixed Produce"
            Else
                lblProduce.Text = .Select(Function(x) x("ProduceDescription")).First
            End If

            'Set Variety
            If .Select(Function(x) x("VarietyDescription")).Distinct.Count > 1 Then
                lblVarieties.Text = "Mixed Variety"
            Else
                lblVarieties.Text = .Select(Function(x) x("VarietyDescription")).First
            End If

            'Set Run Date                                   
            Dim minDate As Date = (From row As DataRow In .AsEnumerable Select CDate(row("StartDateTime"))).Min()
            Dim maxDate As Date = (From row As DataRow In .AsEnumerable Select CDate(row("StartDateTime"))).Max()
            lblRunDate.Text = minDate.ToShortDateString & " - " & maxDate.ToShortDateString
        End With
    End Sub

#End Region

End Class
