' Builds one combined packout report for a set of packruns. The bound table is first used to
' collect packrun ids and then replaced with rows from the packout summary view. LoadReport must
' run before printing: it filters packruns by report mode, adds a TippedWeight column and sets the
' packed-weight total that every percentage divides by. As footers print, the grade footer adds to
' running marketable totals that the marketable footer later shows. The report footer then fills
' the size-distribution, year-to-date and scale-rebate subreports from the same packrun ids.
Imports Torvovia.Core

Public Class RunPackoutReportANTCombined
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport


#Region " Class Variables "
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Packrun ids shared by LoadReport, the year-to-date subreport and the scale rebate report;
    ''' regrade packruns may be appended when child packruns are shown.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Distinct batch codes of the loaded summary rows, passed only to the year-to-date subreport.
    ''' </summary>
    Private _batchCodes As List(Of String)

    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _showChildPackruns As Boolean
    ''' <summary>
    ''' _rejectTrays is overwritten by each weight-filled footer, so the footer note shows the value
    ''' from the last one printed.
    ''' </summary>
    Private _rejectTces, _rejectTrays As Decimal
    Private _reportFormat As DorleZa.BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex
    Private _useScaleRebate As Boolean

    ''' <summary>
    ''' Sum of TotalPackedWeight taken once per packrun; it is the denominator of every "percent of
    ''' total" label.
    ''' </summary>
    Private _totalPackedWeight As Decimal
    Private _growerNote As String

    Private _ytdStartDate As DateTime

    ''' <summary>
    ''' Running totals that only the grade footer adds to; the marketable footer prints them, so
    ''' they hold every marketable grade footer printed before it.
    ''' </summary>
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0

#End Region

#Region " New "

    Private _handlingUnitIds As List(Of Integer)
    Private _reportMode As CombinedPackoutReportFactory.ReportMode

    ''' <summary>
    ''' Format and scale-rebate settings are read from the registry before layout, because
    ''' SetReportLayout decides on _reportFormat.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                   ByVal reportTitle As String,
                   ByVal showInwardsReceiptInformation As Boolean,
                   ByVal showChildPackruns As Boolean,
                   ByVal growerNote As String)
        MyBase.New()

        InitializeComponent()

        Me._sysArgs = sysArgs
        Me._showChildPackruns = showChildPackruns
        Me._growerNote = growerNote

        _reportFormat = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).PackoutReportFormatId
        _useScaleRebate = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).UseScaleRebates

        SetOrganiationDetails()
        SetReportLayout()

    End Sub

#End Region

#Region " Set Report Layout "

    ''' <summary>
    ''' Logo and organisation name are set by control name through ReportHelper, not by binding.
    ''' </summary>
    Private Sub SetOrganiationDetails()
        Dim thisOrganisation As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, thisOrganisation.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, thisOrganisation.OrganisationName)
        thisOrganisation = Nothing ' Release DLL
    End Sub

    ''' <summary>
    ''' For the ANTComponents format the packrun size subreport and the year-to-date subreport swap
    ''' places; other formats keep the designer positions.
    ''' </summary>
    Private Sub SetReportLayout()
        Dim tracesLocation As PointF = XrSubPackrunSizeData.LocationF
        Dim ytdSizeLocation As PointF = XrSubSummaryYTD.LocationF

        If _reportFormat = BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex.ANTComponents Then
            XrSubPackrunSizeData.LocationF = New PointF(ytdSizeLocation.X, ytdSizeLocation.Y)
            XrSubSummaryYTD.LocationF = New PointF(tracesLocation.X, tracesLocation.Y)
        End If

        ' Groups are added in code, so detail rows come grouped by handling unit code in ascending
        ' order.
        GroupHeader1.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("HandlingUnitCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending))
        colDetailPackType.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.HandlingUnitCode"))
        lblCountDetail.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutReport.FruitPerPack"))

    End Sub

#End Region

#Region " Load Report "

    ''' <summary>
    ''' Needs DataSource to be a DataTable with PackrunID and StartDateTime; on return DataSource is
    ''' a new table built from the summary view.
    ''' </summary>
    Public Sub LoadReport(ByVal reportMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport

        _reportMode = reportMode

        ' get the packrun dataset for the YTD
        _packrunIds = (From x As DataRow In DirectCast(DataSource, DataTable) Select CInt(x("PackrunID"))).Distinct().ToList()
        ' With no source rows the id list becomes the single value -99, so the filter and the
        ' subreports still get one id rather than an empty list.
        _packrunIds = If(_packrunIds.Count = 0, (New List(Of Integer) From {-99}).ToList(), _packrunIds)

        Dim thePackrun As DorleZa.BusinessObjects.Packrun

        ' Add the child packruns
        If Me._showChildPackruns Then
            thePackrun = New DorleZa.BusinessObjects.Packrun(Me._sysArgs)
            ' Iterates a copy of the list, so appending regrade ids inside the loop is allowed;
            ' appended ids are not visited, so only one level of regrades is added.
            For Each packrunId As Integer In _packrunIds.ToList()
                If thePackrun.OpenRecord(packrunId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    If thePackrun.RegradePackrunId > 0 Then _packrunIds.Add(thePackrun.RegradePackrunId)
                End If
            Next packrunId
        End If

        Dim filterArguments As New DorleZa.BusinessObjects.vw_RunPackoutSummaryReport.FilterArguments()
        ' Original mode keeps only packrun type 1; Final keeps types 1 and 4.
        filterArguments.PackrunIds("=") = _packrunIds
        ' Modes other than Original and Final leave the packrun type filter unset.
        Select Case reportMode
            Case CombinedPackoutReportFactory.ReportMode.Original
                filterArguments.PackrunTypeIds("=") = (New List(Of Integer)({1})).ToList()

            Case CombinedPackoutReportFactory.ReportMode.Final
                filterArguments.PackrunTypeIds("=") = (New List(Of Integer)({1, 4})).ToList()
        End Select

        ' gets the latest packrun date for the YTD
        If DirectCast(DataSource, DataTable).Rows.Count > 0 Then
            ' Despite the name, this is the end of day of the latest StartDateTime among the
            ' source rows; with no rows it keeps its default value.
            _ytdStartDate = (From x As DataRow In DirectCast(DataSource, DataTable) Select RadExtensions.EndOfDay(CDate(x("StartDateTime")))).Max()
        End If

        ' Set the packoutreport Datatable, ordered by Tag. With no rows it keeps the view's columns.
        _packoutReportDt = New DorleZa.BusinessObjects.vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(filterArguments).AsEnumerable().OrderBy(Function(x) x("Tag")).CopyToDataTableElseClone()

        ' Null batch codes pass through NzStr, so they collapse into a single entry by Distinct.
        _batchCodes = (From row As DataRow In _packoutReportDt Select RadExtensions.NzStr(row, "BatchCode")).Distinct().ToList()

        ' get the tipped weight of the product which is being repacked 
        Dim tippedWeight As Decimal
        ' Final mode sums PackedWeight of non-regrade rows. Other modes sum TotalPackedWeight once
        ' per packrun, so two packruns of 1000 kg and 500 kg give 1500 whatever their row counts.
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            tippedWeight = (From row As DataRow In _packoutReportDt Where Not CBool(row("IsRegrade")) Select RadExtensions.NzDec(row, "PackedWeight")).Sum()
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                Dim itms = From row In _packoutReportDt Group By pr = row("PackrunId") Into data = Group
                ' TotalPackedWeight repeats on every row of a packrun, so it is taken once per
                ' packrun. Each value is summed as a decimal.
                tippedWeight = (From g In itms Select CDec(g.Data.First()("TotalPackedWeight"))).Sum()
            End If

        End If

        ' Adding a column with a default to a table that already has rows gives every row the same
        ' TippedWeight value.
        Dim column As New DataColumn("TippedWeight", GetType(System.Decimal))
        column.DefaultValue = tippedWeight
        _packoutReportDt.Columns.Add(column)

        ' exclude regrades rows
        Dim dv As DataView = _packoutReportDt.DefaultView
        ' The regrade rows are dropped only after the tipped weight is taken, and only in Final
        ' mode; other modes keep them.
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            dv.RowFilter = "IsRegrade = False"
        End If
        ' ToTable copies only the rows the filter lets through, and the report binds to that copy.
        DataSource = dv.ToTable()

        ' Must follow the DataSource swap, because the total is read from the filtered table.
        CalculateTotalPackedWeight()

    End Sub

    ''' <summary>
    ''' Adds to the field instead of assigning it, so a second call would double the total. With
    ''' packruns at 1000 kg and 500 kg it becomes 1500.
    ''' </summary>
    Private Sub CalculateTotalPackedWeight()
        Dim packrunDataTable As DataTable

        packrunDataTable = DirectCast(DataSource, DataTable)
        ' Only the first row of each packrun is read, because TotalPackedWeight repeats on every
        ' row of that packrun.
        For Each priceGroup In From row In packrunDataTable Group By packrunId = RadExtensions.NzInt(row, "PackrunId") Into rows = Group
            _totalPackedWeight += RadExtensions.NzDec(priceGroup.rows(0), "TotalPackedWeight")
        Next

    End Sub

#End Region

#Region " Print Formating "

    ''' <summary>
    ''' Sums every row matching the current grade, size and handling unit, not only the rows of the
    ''' printed group, and writes weights, TCEs, quantity and two percentages.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        Dim gradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim sizeCode As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim handlingUnitCode As String = CStr(GetCurrentColumnValue("HandlingUnitCode"))

        ' With 150 kg for the detail, 1500 kg in total and 600 kg in the grade, the labels read
        ' 10.00% and 25.00%.
        Dim totalPackrunWeight As Decimal = _totalPackedWeight

        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))

        Dim recordsDataTable As DataTable = DirectCast(DataSource, DataTable)
        Dim percentageOfTotal As Decimal = 0.0
        Dim percentageOfGrade As Decimal = 0.0
        ' An empty table leaves the labels as they were last set.
        If recordsDataTable.Rows.Count = 0 Then Exit Sub

        Dim matchingRows As EnumerableRowCollection(Of DataRow) = From row In recordsDataTable Where RadExtensions.NzStr(row, "GradeCode") = gradeCode AndAlso RadExtensions.NzStr(row, "ProductSizeCode") = sizeCode AndAlso RadExtensions.NzStr(row, "HandlingUnitCode") = handlingUnitCode
        Dim allGradeRows As EnumerableRowCollection(Of DataRow) = From dr As DataRow In recordsDataTable Where dr("GradeCode") = gradeCode

        Dim totalGradeWeight As Decimal = (From row In allGradeRows Select RadExtensions.NzDec(row, "PackedWeight")).Sum()
        ' With no matching rows, the table borders and labels stay as the previous footer left
        ' them.
        If matchingRows.Count = 0 Then Exit Sub

        Dim detailPackedWeight As Decimal = (From row In matchingRows Select RadExtensions.NzDec(row, "PackedWeight")).Sum()

        ' Reject rows get a bottom border along the last table row with left and right edges at
        ' the ends; marketable rows clear borders except those outer edges.
        If Not marketable Then
            tblDetail.Borders = tblDetail.Borders Or DevExpress.XtraPrinting.BorderSide.Bottom
            Dim cells As DevExpress.XtraReports.UI.XRTableCellCollection = tblDetail.Rows.LastRow.Cells
            For Each xrTableCell As DevExpress.XtraReports.UI.XRTableCell In cells
                xrTableCell.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                If xrTableCell Is cells(0) Then
                    xrTableCell.Borders = xrTableCell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                ElseIf xrTableCell Is tblDetail.Rows.LastRow.Cells(cells.Count - 1) Then
                    xrTableCell.Borders = xrTableCell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                End If
            Next

        Else
            ' Borders are set on the shared table control, so each footer print rewrites them for
            ' its own group.
            For Each row In tblDetail.Rows
                For Each xrTableCell As DevExpress.XtraReports.UI.XRTableCell In row.cells
                    xrTableCell.Borders = DevExpress.XtraPrinting.BorderSide.None
                    If xrTableCell Is row.cells(0) Then
                        xrTableCell.Borders = xrTableCell.Borders Or DevExpress.XtraPrinting.BorderSide.Left
                    ElseIf xrTableCell Is tblDetail.Rows.LastRow.Cells(row.cells.Count - 1) Then
                        xrTableCell.Borders = xrTableCell.Borders Or DevExpress.XtraPrinting.BorderSide.Right
                    End If
                Next

            Next
        End If

        ' Both ratios stay 0 when the detail weight or its divisor is 0, so no division by zero is
        ' reached.
        If detailPackedWeight <> 0 Then
            If totalPackrunWeight <> 0 Then
                percentageOfTotal = detailPackedWeight / totalPackrunWeight
            Else
                percentageOfTotal = 0.0
            End If

            If totalGradeWeight <> 0 Then
                percentageOfGrade = detailPackedWeight / totalGradeWeight
            Else
                percentageOfGrade = 0.0
            End If

        End If
        lblPercentOfTotal.Text = $"{percentageOfTotal:0.00%}"
        lblPercentOfGrade.Text = $"{percentageOfGrade:0.00%}"

        ' Weight-filled products get TCEs from ReportHelper; other products sum the ProductTCEs
        ' column.
        If CBool(GetCurrentColumnValue("FillByWeight")) Then
            _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
            Dim totalRejectWeight As Decimal = (From x As DataRow In matchingRows Select RadExtensions.NzDec(x, "PackedWeight")).Sum()
            ' For weight-filled products, TCEs are each packrun's kilograms divided by that
            ' packrun's per-tray weight, so 90 kg at 15 kg per tray gives 6.00. The current row's
            ' value stays in _rejectTrays and is later printed in the report footer note.
            _rejectTces = ReportHelper.WeightFilledTces(_sysArgs, matchingRows)

            lblTCEsdetail.Text = Format(_rejectTces, "#,0.00")
            lblKgsDetail.Text = Format(totalRejectWeight, "#,0.00")
        Else
            lblTCEsdetail.Text = Format((From s In matchingRows Select RadExtensions.NzDec(s, "ProductTCEs")).Sum(), "#,0.00")
            lblKgsDetail.Text = Format((From y In matchingRows Select RadExtensions.NzDec(y, "PackedWeight")).Sum(), "#,0.00")

        End If

        ' The integer sum is turned into text by implicit conversion.
        XrTableCell7.Text = (From y In matchingRows Select RadExtensions.NzInt(y, "PackedQuantity")).Sum()


    End Sub

    ''' <summary>
    ''' Prints one total line per marketable grade: percent of total, average size, kilograms and
    ''' TCEs, and adds those figures to the marketable running totals.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))

        ' Reject grades get no grade total line and add nothing to the marketable totals.
        If Not marketable Then
            e.Cancel = True
            Exit Sub
        End If


        Dim gradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim totalPackrunWeight As Decimal = _totalPackedWeight

        Dim recordsDataTable As DataTable = DirectCast(DataSource, DataTable)
        Dim percentageOfTotal As Decimal = 0.0
        If recordsDataTable.Rows.Count = 0 Then Exit Sub

        ' Rows are matched only on GradeCode, so the total spans all sizes and handling units of
        ' the grade.
        Dim groupRows As EnumerableRowCollection(Of DataRow) = From row In recordsDataTable Where RadExtensions.NzStr(row, "GradeCode") = gradeCode
        If groupRows.Count = 0 Then Exit Sub

        Dim groupDataTable As DataTable = groupRows.CopyToDataTable()

        Dim groupPackedWeight As Decimal = (From row In groupRows Select RadExtensions.NzDec(row, "PackedWeight")).Sum()
        If groupPackedWeight <> 0 Then
            If totalPackrunWeight <> 0 Then
                percentageOfTotal = groupPackedWeight / totalPackrunWeight
            Else
                percentageOfTotal = 0.0
            End If
        End If
        ' Percent of grade is always shown as 100.00%, since the rows summed here are the whole
        ' grade.
        lblPercentOfGradeTotal.Text = $"{1:0.00%}"
        lblPercentOfTotalTotal.Text = $"{percentageOfTotal:0.00%}"

        If CBool(GetCurrentColumnValue("Marketable")) Then

            ' These two added columns are not read by the loop below.
            groupDataTable.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            groupDataTable.Columns.Add(New DataColumn("Average", GetType(Decimal)))
            Dim average As Decimal = 0.0

            For Each dr As DataRow In groupDataTable.Rows
                Dim countString As String = RadExtensions.NzStr(dr, "MMCount")
                Dim minCount As Integer = RadExtensions.NzInt(dr, "MMCountMin")
                Dim maxCount As Integer = RadExtensions.NzInt(dr, "MMCountMax")
                Dim count As Decimal

                ' The size is the midpoint of MMCountMin and MMCountMax, or just the minimum when
                ' no maximum is set, so 60 and 65 give 62.5.
                If maxCount = 0 Then count = minCount Else count = (minCount + maxCount) / 2D
                Dim weight As Decimal = 0

                ' A Decimal in a condition is true when it is non-zero, so rows are weighted only
                ' when the grade has weight.
                If groupPackedWeight Then
                    weight = (RadExtensions.NzDec(dr, "PackedWeight") / groupPackedWeight)
                End If

                ' Weighted mean of sizes by packed weight: 62.5 at 300 kg and 70 at 200 kg out of
                ' 500 kg give 37.5 + 28 = 65.50.
                average += count * weight


            Next

            lblAverageSize.Text = $"{average:0.00} (avg.)"

        Else
            lblAverageSize.Text = String.Empty
        End If

        Dim tceTotal As Decimal = 0.0
        Dim kgsTotal As Decimal = 0.0

        ' Rows are split by FillByWeight, so weight-filled and count-filled products each get
        ' their own TCE rule before the results are summed.
        For Each itms In From row In groupRows Group By avocado = row("FillByWeight") Into data = Group
            If CBool(itms.data(0)("FillByWeight")) Then
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
                Dim kgTotal As Decimal = (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "PackedWeight")).Sum()
                Dim tceGroupTotal As Decimal = ReportHelper.WeightFilledTces(_sysArgs, itms.Data)

                tceTotal += tceGroupTotal
                kgsTotal += kgTotal

                ' These running totals only grow, and the marketable footer reads them in place of
                ' summing rows again.
                _totalMarketableTces += tceGroupTotal
                _totalMarketableKgs += kgTotal

            Else
                Dim kgTotal As Decimal = (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "PackedWeight")).Sum()
                Dim tceGroupTotal As Decimal = (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "ProductTCEs")).Sum()

                tceTotal += tceGroupTotal
                kgsTotal += kgTotal


                _totalMarketableTces += (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "ProductTCEs")).Sum()
                _totalMarketableKgs += (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "PackedWeight")).Sum()

            End If

        Next

        lblKGsTotal.Text = Format(kgsTotal, "#,0.00")
        lblTCETotal.Text = Format(tceTotal, "#,0.00")

    End Sub

    ''' <summary>
    ''' Prints the marketable or reject total line. Reject figures come from the rows; marketable
    ''' figures come from the running totals of the grade footers.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim totalPackrunWeight As Decimal = _totalPackedWeight
        Dim percentageOfTotal As Decimal = 0.0

        ' The label follows the current row's Marketable flag.
        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

        ' Compares each row's Marketable with the current row's flag, so the total covers one side
        ' only.
        Dim marketableRows As EnumerableRowCollection(Of DataRow) = From dr As DataRow In DirectCast(DataSource, DataTable) Where dr("Marketable") = marketable
        If marketableRows.Count > 0 Then
            Dim marketableDataTable As DataTable = marketableRows.CopyToDataTable()
            Dim totalMarketableWeight As Decimal = (From row As DataRow In marketableDataTable Select RadExtensions.NzDec(row, "PackedWeight")).Sum()
            ' The percentage stays 0 when either the side's weight or the packrun total is 0.
            If totalMarketableWeight Then
                If totalPackrunWeight <> 0 Then
                    percentageOfTotal = totalMarketableWeight / totalPackrunWeight
                Else
                    percentageOfTotal = 0.0
                End If
            End If
            lblMarketablePercent.Text = $"{percentageOfTotal:0.00%}"
        Else
            ' The band is cancelled with no rows, but the totals below are still worked out and
            ' written to the labels.
            e.Cancel = True
        End If

        Dim totalTces As Decimal = 0.0
        Dim totalKgs As Decimal = 0.0

        ' Marketable totals depend on GroupFooter2 having printed first for each marketable grade;
        ' rejects are summed here because their grade footers are cancelled.
        If marketable Then
            totalKgs = _totalMarketableKgs
            totalTces = _totalMarketableTces
        Else
            For Each itms In From row In marketableRows Group By avocado = CBool(row("FillByWeight")) Into data = Group
                Dim totalWeight As Decimal = (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "PackedWeight")).Sum()

                If CBool(itms.data(0)("FillByWeight")) Then
                    ' Each packrun's kilograms are divided by that packrun's own tray weight.
                    totalTces += ReportHelper.WeightFilledTces(_sysArgs, itms.Data)
                Else
                    totalTces += (From x As DataRow In itms.Data Select RadExtensions.NzDec(x, "ProductTCEs")).Sum()
                End If
                totalKgs += totalWeight

            Next
        End If

        lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")
        lblTotalTCEMarketable.Text = Format(totalTces, "#,0.00")

    End Sub

    ''' <summary>
    ''' The calls run in this order because SetYtdChartData reads the year-to-date subreport that
    ''' LoadSummaryData sets.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Create and bind datasource to the subreports
        LoadChartData()
        LoadSummaryData()
        SetYtdChartData()
        LoadScaleRebateReport()

        ' The tray note shows the last _rejectTrays set by a weight-filled footer and is hidden
        ' when that value is 0 or lower.
        lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"
        lblTraysComment.Visible = _rejectTrays > 0
    End Sub

    ''' <summary>
    ''' Returns the weight of the first product in the current packrun's summary whose grade is
    ''' marked as waste; with none found the function ends without a Return and gives 0.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim filterArguments As New BusinessObjects.PackrunSummary.FilterArguments()
        filterArguments.PackrunId("=") = CInt(GetCurrentColumnValue("PackrunId"))
        Dim summaryDt As DataTable = New BusinessObjects.PackrunSummary(_sysArgs).FetchList(filterArguments)
        For Each row As DataRow In summaryDt.Rows
            Dim product As New BusinessObjects.Product(_sysArgs)
            If product.OpenRecord(row("ProductId")).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                If product.Grade.IsWaste Then Return product.Weight
            End If
        Next

    End Function

    ''' <summary>
    ''' The size distribution subreport binds to the same filtered table as the main report.
    ''' </summary>
    Private Sub LoadChartData()
        Dim subReport As New Reporting.RunPackoutReportSizeDistSub(_sysArgs, "Packrun Summary", False)
        subReport.DataSource = DirectCast(DataSource, DataTable)
        subReport.DataMember = ""
        subReport.DataAdapter = Nothing
        XrSubPackrunSizeData.ReportSource = subReport

    End Sub

    Private Sub LoadSummaryData()
        ' The year-to-date subreport gets the mode, packrun ids, batch codes and latest run date
        ' collected by LoadReport.
        Dim subreport As New Reporting.PackrunSummaryYTDSub(_sysArgs, Me._reportMode, _packrunIds, _batchCodes, _ytdStartDate)
        subreport.DataMember = ""
        subreport.DataAdapter = Nothing
        Me.XrSubSummaryYTD.ReportSource = subreport
    End Sub

    ''' <summary>
    ''' The year-to-date size chart is shown only for the ANTComponents format and takes its rows
    ''' from the year-to-date subreport.
    ''' </summary>
    Private Sub SetYtdChartData()
        If _reportFormat <> BusinessObjects.PackoutReportFormat.PackoutReportFormatIndex.ANTComponents Then
            XrSubYtdSizeData.Visible = False

        Else
            Dim subReport As New Reporting.RunPackoutReportSizeDistSub(_sysArgs, "YTD Summary", True)
            ' The cast needs LoadSummaryData to have already set this ReportSource.
            subReport.DataSource = CType(XrSubSummaryYTD.ReportSource, PackrunSummaryYTDSub).YearToDateData
            subReport.DataMember = ""
            subReport.DataAdapter = Nothing
            Me.XrSubYtdSizeData.ReportSource = subReport
        End If

    End Sub

    ''' <summary>
    ''' The scale rebate subreport is hidden when the setting is off or when it produces no rows.
    ''' </summary>
    Private Sub LoadScaleRebateReport()
        If Not _useScaleRebate Then
            subScaleRebateReport.Visible = False
            Exit Sub
        End If

        Dim thisReport As Reporting.PackrunScaleRebateReport = New Reporting.PackrunScaleRebateReport(Me._sysArgs)
        Dim reportData As DataTable = thisReport.CreateReportData(Me._packrunIds, DirectCast(DataSource, DataTable))
        If reportData Is Nothing OrElse reportData.Rows.Count = 0 Then
            subScaleRebateReport.Visible = False
            Exit Sub
        End If

        thisReport.DataSource = reportData
        subScaleRebateReport.ReportSource = thisReport

    End Sub


    Private Sub PageFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint

    End Sub

    ''' <summary>
    ''' Fills the header from the bound rows. A value with more than one distinct entry shows a
    ''' "Mixed" label; the date range runs from the earliest to the latest StartDateTime.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint

        ' Populate the grower notes
        txtGrowerNote.Text = _growerNote

        ' Get the supplier, variety, start date, end date
        Dim source As EnumerableRowCollection(Of DataRow) = DirectCast(DataSource, DataTable).AsEnumerable()
        ' With no rows, only the grower note is set and the other labels keep their designer text.
        If Not source.Any() Then Exit Sub
        ' Supplier code and description are taken from the first row when only one distinct code
        ' is present.
        If (From x As DataRow In source Select x("SupplierCode")).Distinct().Count > 1 Then
            lblSupplier.Text = "Mixed supplier"
        Else
            lblSupplier.Text = $"{(From x As DataRow In source Select x("SupplierCode")).First()} - {(From x As DataRow In source Select x("SupplierDescription")).First()}"
        End If
        If (From x As DataRow In source Select x("ProduceDescription")).Distinct().Count > 1 Then
            lblProduce.Text = "Mixed Produce"
        Else
            lblProduce.Text = CType((From x As DataRow In source Select x("ProduceDescription")).First(), String)
        End If
        If (From x As DataRow In source Select x("VarietyDescription")).Distinct().Count > 1 Then
            lblVarieties.Text = "Mixed Variety"
        Else
            lblVarieties.Text = CType((From x As DataRow In source Select x("VarietyDescription")).First(), String)
        End If
        Dim start As Date = (From x As DataRow In source Select CDate(x("StartDateTime"))).Min()
        Dim [end] As Date = (From x As DataRow In source Select CDate(x("StartDateTime"))).Max()
        lblRunDate.Text = $"{start.ToShortDateString()} - {[end].ToShortDateString()}"
        source = Nothing
    End Sub

#End Region

End Class
