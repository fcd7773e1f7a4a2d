' Prints a DevExpress packout report that combines one or more packruns, grouped by handling unit,
' grade and size. LoadReport takes the packrun ids from the DataTable already set as DataSource
' and may add regrade packruns. It then reloads the rows from the packout summary view, filtered
' by report mode, adds a TippedWeight column, puts the result back as DataSource and totals packed
' weight per packrun. The group footer BeforePrint handlers work out kilograms, TCEs and
' percentages from that DataSource. GroupFooter2 builds up marketable totals that GroupFooter4
' shows later, so band print order matters. The report footer then builds the size-distribution,
' year-to-date and scale rebate subreports from the fields that LoadReport filled.
Imports DorleZa.Reporting.CombinedPackoutReportFactory
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects.PackrunSummary
Imports Torvovia.Core
Imports DevExpress.XtraPrinting

''' <summary>
''' The constructor only reads settings and sets the layout, so no data is loaded until LoadReport
''' runs, after DataSource has been given a DataTable with PackrunID and StartDateTime columns.
''' </summary>
Public Class RunPackoutReportEVRETONewCombined
    Inherits XtraReport
    Implements ICombinedPackoutReport

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Holds the packrun ids from the incoming DataSource plus any regrade packruns, or just -99
    ''' when there were none; the YTD and scale rebate subreports receive this list.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Holds the distinct batch codes of the reloaded view rows, passed only to the YTD subreport.
    ''' </summary>
    Private _batchCodes As List(Of String)
    ''' <summary>
    ''' Holds the view rows sorted by Tag with TippedWeight added; in Final mode it still holds
    ''' regrade rows, which are removed only from the table that becomes DataSource.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _showChildPackruns As Boolean
    Private _rejectTces As Decimal
    ''' <summary>
    ''' Each fill-by-weight group footer overwrites this, so the report footer label and the size
    ''' subreports get the value from the last such footer printed.
    ''' </summary>
    Private _rejectTrays As Decimal
    Private _reportFormat As PackoutReportFormat.PackoutReportFormatIndex
    Private _useScaleRebate As Boolean
    ''' <summary>
    ''' Holds the sum of each remaining packrun's TotalPackedWeight, used as the divisor for every
    ''' percent-of-total figure.
    ''' </summary>
    Private _totalPackedWeight As Decimal
    Private _growerNote As String
    Private _ytdStartDate As Date
    ''' <summary>
    ''' Each marketable grade footer printed by GroupFooter2 adds to these two totals, and
    ''' GroupFooter4 prints them as the marketable totals.
    ''' </summary>
    Private _totalMarketableTces As Decimal = 0
    Private _totalMarketableKgs As Decimal = 0
    Private _reportMode As ReportMode
    Public Sub New(sysArgs As ISystemArguments,
                   reportTitle As String,
                   showInwardsReceiptInformation As Boolean,
                   showChildPackruns As Boolean,
                   growerNote As String)
        InitializeComponent()
        _sysArgs = sysArgs
        _showChildPackruns = showChildPackruns
        _growerNote = growerNote
        ' Both settings are copied into fields once, so the rest of the report uses the values
        ' from construction time.
        _reportFormat = Registry.AppReg(_sysArgs).PackoutReportFormatId
        _useScaleRebate = Registry.AppReg(_sysArgs).UseScaleRebates
        SetOrganiationDetails()
        SetReportLayout()
    End Sub

    Private Sub SetOrganiationDetails()
        With Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, .CompanyLogo)
            ReportHelper.SetLabelText(Me, lblOrganisationName.Name, .OrganisationName)
        End With
    End Sub

    Private Sub SetReportLayout()
        Dim locationF = XrSubPackrunSizeData.LocationF
        locationF = XrSubSummaryYTD.LocationF

        ' Grouping on HandlingUnitCode also sorts the rows by it, ascending, before the detail
        ' band prints.
        GroupHeader1.GroupFields.Add(New GroupField("HandlingUnitCode", XRColumnSortOrder.Ascending))

        colDetailPackType.DataBindings.Add(New XRBinding("Text", Nothing, "vw_RunPackoutReport.HandlingUnitCode"))
        colHeaderPackType.Text = "Pack Type"

    End Sub

    ''' <summary>
    ''' Replaces DataSource with fresh view rows for the packruns it was given, so calling it twice
    ''' works on the already reloaded table.
    ''' </summary>
    Public Sub LoadReport(reportMode As ReportMode) Implements ICombinedPackoutReport.LoadReport
        _reportMode = reportMode
        ' The DirectCast throws if DataSource isn't a DataTable; Distinct keeps one id per
        ' packrun, however many rows it has.
        _packrunIds = DirectCast(DataSource, DataTable).
            AsEnumerable.
            Select(Function(x) CInt(x("PackrunID"))).
            Distinct.ToList
        ' An empty id list becomes {-99}, so the view filter always gets at least one id.
        _packrunIds = If(_packrunIds.Count = 0, New List(Of Integer) From {-99}, _packrunIds)

        If _showChildPackruns Then
            Dim packrunRecord As New Packrun(_sysArgs)
            ' The loop runs over a copy because ids are added to _packrunIds inside it. Only one
            ' level of regrades is followed: with {10} and packrun 10 regraded as 15, the list
            ' becomes {10, 15}, and 15's own regrade is not looked up. An id already in the list
            ' can be added a second time.
            For Each id As Integer In _packrunIds.ToList()
                If packrunRecord.OpenRecord(id).Result = IMethodResult.MethodResultStatus.Success AndAlso
                        packrunRecord.RegradePackrunId > 0 Then
                    _packrunIds.Add(packrunRecord.RegradePackrunId)
                End If
            Next
        End If
        Dim filterArg As New vw_RunPackoutSummaryReport.FilterArguments()
        filterArg.PackrunIds("=") = _packrunIds
        ' Original mode keeps packrun type 1 only and Final mode keeps types 1 and 4; any other
        ' mode sets no type filter.
        Select Case reportMode
            Case ReportMode.Original
                filterArg.PackrunTypeIds("=") = New List(Of Integer) From {1}
            Case ReportMode.Final
                filterArg.PackrunTypeIds("=") = New List(Of Integer) From {1, 4} 'Normal and Regrade
        End Select

        ' This is the latest run start, moved to the end of its day. A table with no rows gives the
        ' default date.
        _ytdStartDate = DirectCast(DataSource, DataTable).
            AsEnumerable.
            Select(Function(x) CDate(x("StartDateTime")).EndOfDay()).DefaultIfEmpty.Max

        ' When the view returns no rows, the table keeps the view's columns with no rows.
        _packoutReportDt = (New vw_RunPackoutSummaryReport(_sysArgs).ListAsDataTable(filterArg)).
                AsEnumerable.OrderBy(Function(x) x("Tag")).CopyToDataTableElseClone()
        _batchCodes = _packoutReportDt.AsEnumerable().Select(Function(row As DataRow) row.NzStr("BatchCode")).Distinct.ToList

        ' Final mode adds PackedWeight over non-regrade rows: rows of 100, 50 and a regrade row of
        ' 30 give 150. An empty table in Original mode leaves this at 0.
        Dim totalTipped As Decimal
        If reportMode = ReportMode.Final Then
            totalTipped = _packoutReportDt.AsEnumerable.
                Where(Function(row As DataRow) Not CBool(row("IsRegrade"))).
                Select(Function(row As DataRow) row.NzDec("PackedWeight")).
                Sum
        ElseIf _packoutReportDt.Rows.Count > 0 Then
            ' In Original mode, TotalPackedWeight is taken from the first row of each packrun. CDec
            ' keeps its fractional part.
            totalTipped = _packoutReportDt.AsEnumerable.GroupBy(Function(x) x("PackrunId")).
                Sum(Function(g) CDec(g.First()("TotalPackedWeight")))
        End If

        Dim tippedColumn As New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue fills existing rows too, so every row carries the
        ' same overall tipped total.
        tippedColumn.DefaultValue = totalTipped

        _packoutReportDt.Columns.Add(tippedColumn)

        Dim filtered As DataView = _packoutReportDt.DefaultView
        ' In Final mode the filter hides regrade rows, and ToTable copies only the visible rows,
        ' in Tag order, into the new DataSource.
        If reportMode = ReportMode.Final Then
            filtered.RowFilter = "IsRegrade = False"
        End If

        DataSource = filtered.ToTable()
        ' This has to come after DataSource is replaced, because it reads the filtered table.
        CalculateTotalPackedWeight()
    End Sub

    ''' <summary>
    ''' Takes the first row of each PackrunId group: packrun 10 with rows all showing 500 and
    ''' packrun 15 showing 200 add 700. Only packruns with rows left in DataSource count. The field
    ''' is added to and not reset here.
    ''' </summary>
    Private Sub CalculateTotalPackedWeight()
        Dim data As DataTable = DataSource
        For Each gr In data.AsEnumerable.GroupBy(Function(row As DataRow) row.NzInt("PackrunId"))
            _totalPackedWeight += gr(0).NzDec("TotalPackedWeight")
        Next
    End Sub


    ''' <summary>
    ''' Footer of one grade, size and handling unit group: it takes the current row's three codes
    ''' and reselects the matching rows from the whole DataSource.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim grade = CStr(GetCurrentColumnValue("GradeCode"))
        Dim ProductSizeCode = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim ProductHu = CStr(GetCurrentColumnValue("HandlingUnitCode"))
        Dim totalPackedWeight As Decimal = _totalPackedWeight
        Dim sumKgs As Decimal
        Dim percentOfGrade As Decimal = 0
        Dim percentOfTotal As Decimal = 0
        Dim marketable = CBool(GetCurrentColumnValue("Marketable"))
        Dim data As DataTable = DataSource

        If data.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim rows = data.AsEnumerable.
            Where(Function(row As DataRow) row.NzStr("GradeCode") = grade AndAlso row.NzStr("ProductSizeCode") = ProductSizeCode AndAlso row.NzStr("HandlingUnitCode") = ProductHu)

        ' Kilograms of the whole grade across every size and handling unit; this is the divisor
        ' for percent of grade.
        Dim totalWeight = data.AsEnumerable.
            Where(Function(dr As DataRow) dr("GradeCode") = grade).
            Sum(Function(dr As DataRow) dr.NzDec("PackedWeight"))

        If rows.Count = 0 Then Exit Sub

        sumKgs = rows.
              Sum(Function(row As DataRow) row.NzDec("PackedWeight"))

        ' A reject group closes the table with a bottom border on its last row. A marketable group
        ' clears all borders and keeps only the left and right edges.
        If Not marketable Then
            tblDetail.Borders = tblDetail.Borders Or BorderSide.Bottom
            Dim lastRowCells = tblDetail.Rows.LastRow.Cells
            For Each cell As XRTableCell In lastRowCells
                cell.Borders = BorderSide.Bottom
                If cell Is lastRowCells(0) Then
                    cell.Borders = cell.Borders Or BorderSide.Left
                ElseIf cell Is tblDetail.Rows.LastRow.Cells(lastRowCells.Count - 1) Then
                    cell.Borders = cell.Borders Or BorderSide.Right
                End If
            Next
        Else
            tblDetail.Borders = tblDetail.Borders And Not BorderSide.Bottom
            For Each row In tblDetail.Rows
                For Each cell As XRTableCell In row.cells
                    cell.Borders = BorderSide.None
                    If cell Is row.cells(0) Then
                        cell.Borders = cell.Borders Or BorderSide.Left
                    ElseIf cell Is tblDetail.Rows.LastRow.Cells.Item(row.cells.Count - 1) Then
                        cell.Borders = cell.Borders Or BorderSide.Right
                    End If
                Next
            Next
        End If
        ' With 120 kg in the group, 400 kg in the grade and 1000 kg in total, this shows 12.00% of
        ' total and 30.00% of grade; any zero divisor shows 0.00%.
        If sumKgs <> 0 Then
            If totalPackedWeight <> 0 Then
                percentOfTotal = sumKgs / totalPackedWeight
            Else
                percentOfTotal = 0
            End If
            If totalWeight <> 0 Then
                percentOfGrade = sumKgs / totalWeight
            Else
                percentOfGrade = 0
            End If
        End If
        Me.lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
        Me.lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGrade)

        ' Weight-filled products get their TCEs from ReportHelper.WeightFilledTces instead of
        ' ProductTCEs, and the same call stores the tray weight in _rejectTrays for the report
        ' footer.
        If CBool(GetCurrentColumnValue("FillByWeight")) Then
            _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
            Dim actualSumKgs = rows.Sum(Function(x) x.NzDec("PackedWeight"))
            _rejectTces = ReportHelper.WeightFilledTces(_sysArgs, rows)

            lblTCEsdetail.Text = Format(_rejectTces, "#,0.00")
            lblKgsDetail.Text = Format(actualSumKgs, "#,0.00")
        Else
            lblTCEsdetail.Text = Format(rows.Sum(Function(s) s.NzDec("ProductTCEs")), "#,0.00")
            lblKgsDetail.Text = Format(rows.Sum(Function(y) y.NzDec("PackedWeight")), "#,0.00")
        End If
        XrTableCell7.Text = CStr(rows.Sum(Function(y) y.NzInt("PackedQuantity")))
    End Sub

    ''' <summary>
    ''' Grade total footer: cancelling it for reject grades means their grade totals are neither
    ''' printed nor added to the marketable running totals.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        If Not CBool(GetCurrentColumnValue("Marketable")) Then
            e.Cancel = True
            Return
        End If

        Dim grade = CStr(GetCurrentColumnValue("GradeCode"))
        Dim totalPackedWeight As Decimal = _totalPackedWeight

        Dim data As DataTable = DataSource

        Dim percentOfGrade As Decimal = 0

        If data.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim rows = data.AsEnumerable.
            Where(Function(row As DataRow) row.NzStr("GradeCode") = grade)

        If rows.Count = 0 Then Exit Sub
        Dim dt = rows.CopyToDataTable()
        Dim sumKgs = rows.Sum(Function(row As DataRow) row.NzDec("PackedWeight"))

        If sumKgs <> 0 Then
            If totalPackedWeight <> 0 Then
                percentOfGrade = sumKgs / totalPackedWeight
            Else
                percentOfGrade = 0
            End If
        End If
        ' Percent of grade total is always 100%, while the second label shows the grade's
        ' kilograms over the whole packed weight.
        Me.lblPercentOfGradeTotal.Text = String.Format("{0:0.00%}", 1)
        Me.lblPercentOfTotalTotal.Text = String.Format("{0:0.00%}", percentOfGrade)

        If CBool(GetCurrentColumnValue("Marketable")) Then
            dt.Columns.Add(New DataColumn("AverageMMCount", GetType(Decimal)))
            dt.Columns.Add(New DataColumn("Average", GetType(Decimal)))
            Dim totalMm As Decimal = 0
            ' The average size is weighted by each row's share of the grade's kilograms. A 30 to
            ' 35 row with 60 kg (32.5) and a 40-only row with 40 kg give 32.5 × 0.6 + 40 × 0.4 =
            ' 35.50.
            For Each r1 As DataRow In dt.Rows
                Dim mmCount As String = r1.NzStr("MMCount")
                Dim mmCountMin As Integer = r1.NzInt("MMCountMin")
                Dim mmCountMax As Integer = r1.NzInt("MMCountMax")
                Dim averageSize As Decimal
                If mmCountMax = 0 Then
                    averageSize = mmCountMin
                Else
                    ' The midpoint of the size range keeps its fraction: 30 and 35 give 32.5. A
                    ' max of 0 means a single size.
                    averageSize = (mmCountMin + mmCountMax) / 2
                End If
                Dim percentofgrade1 As Decimal = 0
                If sumKgs <> 0 Then
                    percentofgrade1 = r1.NzDec("PackedWeight") / sumKgs
                End If
                totalMm += averageSize * percentofgrade1
            Next
            lblAverageSize.Text = String.Format("{0:0.00} (avg.)", totalMm)
        Else
            lblAverageSize.Text = String.Empty
        End If

        Dim totalTCEs As Decimal = 0
        Dim totalKGs As Decimal = 0
        ' Weight-filled and count-filled products in the same grade are totalled apart, then added
        ' together for the grade labels and the running marketable totals.
        For Each ggr In rows.GroupBy(Function(x) x("FillByWeight"))
            If CBool(ggr(0)("FillByWeight")) Then
                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
                Dim sumOfGradeKgs = ggr.Sum(Function(x) x.NzDec("PackedWeight"))
                Dim tces = ReportHelper.WeightFilledTces(_sysArgs, ggr)

                totalTCEs += tces
                totalKGs += sumOfGradeKgs
                _totalMarketableTces += tces
                _totalMarketableKgs += sumOfGradeKgs
            Else
                Dim sumOfGradeKgs = ggr.Sum(Function(x) x.NzDec("PackedWeight"))
                Dim sumOfGradeTces = ggr.Sum(Function(y) y.NzDec("ProductTCEs"))
                totalTCEs += sumOfGradeTces
                totalKGs += sumOfGradeKgs

                _totalMarketableTces += ggr.Sum(Function(y) y.NzDec("ProductTCEs"))
                _totalMarketableKgs += ggr.Sum(Function(x) x.NzDec("PackedWeight"))
            End If
        Next

        Me.lblKGsTotal.Text = Format(totalKGs, "#,0.00")
        Me.lblTCETotal.Text = Format(totalTCEs, "#,0.00")
    End Sub

    ''' <summary>
    ''' Footer for the marketable or reject block. The percent is the block's kilograms over
    ''' _totalPackedWeight, and the footer is cancelled when no rows carry that Marketable value.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim marketable = CBool(GetCurrentColumnValue("Marketable"))


        Dim totalPackedWeight As Decimal = _totalPackedWeight
        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")
        Dim marketablePercent As Decimal = 0

        Dim rows = (From data As DataRow In DirectCast(Me.DataSource, DataTable) Where data("Marketable") = marketable)
        If rows.Count() > 0 Then
            Dim dt = rows.CopyToDataTable()
            Dim sumKgs = dt.AsEnumerable.Sum(Function(row As DataRow) row.NzDec("PackedWeight"))

            If sumKgs <> 0 Then
                If totalPackedWeight <> 0 Then
                    marketablePercent = sumKgs / totalPackedWeight
                Else
                    marketablePercent = 0
                End If
            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", marketablePercent)
        Else
            e.Cancel = True
        End If

        Dim totalMarketableTces As Decimal = 0
        Dim totalMarketableKgs As Decimal = 0
        ' Marketable totals come from what GroupFooter2 built up for the grades printed so far.
        ' Reject totals are recalculated here by fill type, because reject grades never add to
        ' those fields.
        If marketable Then
            totalMarketableKgs = _totalMarketableKgs
            totalMarketableTces = _totalMarketableTces
        Else
            For Each items In rows.GroupBy(Function(x) CBool(x("FillByWeight")))

                Dim sumOfGradeKgs = items.Sum(Function(x) x.NzDec("PackedWeight"))
                If CBool(items(0)("FillByWeight")) Then
                    ' Each packrun's kilograms are divided by that packrun's own tray weight.
                    totalMarketableTces += ReportHelper.WeightFilledTces(_sysArgs, items)
                Else
                    totalMarketableTces += items.Sum(Function(row As DataRow) row.NzDec("ProductTCEs"))
                End If
                totalMarketableKgs += sumOfGradeKgs
            Next
        End If
        Me.lbllblTotalKGMarketable.Text = Format(totalMarketableKgs, "#,0.00")
        Me.lblTotalTCEMarketable.Text = Format(totalMarketableTces, "#,0.00")
    End Sub

    ''' <summary>
    ''' LoadSummaryData must run before SetYtdChartData, which reads the YTD subreport that
    ''' LoadSummaryData attaches.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        LoadChartData()
        LoadSummaryData()
        SetYtdChartData()
        LoadScaleRebateReport()

        lblTraysComment.Text = String.Format("Reject Trays are calculated at {0}kg per Tray", Format(_rejectTrays, "0.00"))
        ' The tray note shows only when a fill-by-weight footer has set a positive tray weight.
        lblTraysComment.Visible = _rejectTrays > 0

    End Sub

    ''' <summary>
    ''' Returns the weight of the first product in the current row's packrun summary whose grade is
    ''' waste, or 0 when none matches.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim filterArg As New PackrunSummary.FilterArguments()
        filterArg.PackrunId("=") = CInt(GetCurrentColumnValue("PackrunId"))
        Dim dt As DataTable = New PackrunSummary(_sysArgs).FetchList(filterArg)
        For Each row As DataRow In dt.Rows
            Dim productRecord As New Product(_sysArgs)
            If productRecord.OpenRecord(row("ProductId")).Result = IMethodResult.MethodResultStatus.Success AndAlso productRecord.Grade.IsWaste Then
                Return productRecord.Weight
            End If
        Next
    End Function

    Private Sub LoadChartData()
        Dim subRptSizeData As New RunPackoutReportSizeDistSubEVRETO(_sysArgs, "Packrun Summary", True)
        ' The size subreport binds straight to the same filtered table, with DataMember and
        ' DataAdapter cleared.
        subRptSizeData.DataSource = DirectCast(DataSource, DataTable)
        subRptSizeData.DataMember = ""
        subRptSizeData.DataAdapter = Nothing
        subRptSizeData.RejectTrays = _rejectTrays
        XrSubPackrunSizeData.ReportSource = subRptSizeData
    End Sub

    Private Sub LoadSummaryData()
        ' The YTD subreport gets the mode, the ids including regrades, the batch codes and the
        ' latest run date worked out in LoadReport.
        Dim subRptSummaryYTD As New PackrunSummaryYTDSub(_sysArgs, _reportMode, _packrunIds, _batchCodes, _ytdStartDate)
        subRptSummaryYTD.DataMember = ""
        subRptSummaryYTD.DataAdapter = Nothing
        XrSubSummaryYTD.ReportSource = subRptSummaryYTD

    End Sub

    Private Sub SetYtdChartData()
        Dim subRptSizeData As New RunPackoutReportSizeDistSubEVRETO(_sysArgs, "YTD Summary", True)
        subRptSizeData.DataSource = DirectCast(XrSubSummaryYTD.ReportSource, PackrunSummaryYTDSub).YearToDateData
        subRptSizeData.DataMember = ""
        subRptSizeData.DataAdapter = Nothing
        subRptSizeData.RejectTrays = _rejectTrays
        XrSubYtdSizeData.ReportSource = subRptSizeData
    End Sub

    ''' <summary>
    ''' The scale rebate subreport is hidden when the setting is off or when its data comes back
    ''' empty or Nothing.
    ''' </summary>
    Private Sub LoadScaleRebateReport()
        If Not _useScaleRebate Then
            subScaleRebateReport.Visible = False
            Exit Sub
        End If
        Dim subrpt = New PackrunScaleRebateReport(_sysArgs)
        Dim dt = subrpt.CreateReportData(_packrunIds, DirectCast(DataSource, DataTable))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            subScaleRebateReport.Visible = False
            Exit Sub
        End If

        subrpt.DataSource = dt
        subScaleRebateReport.ReportSource = subrpt
    End Sub

    Private Sub PageFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint

    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        ' The grower note is set before the empty check, so it prints even when there are no rows.
        txtGrowerNote.Text = _growerNote
        With DirectCast(DataSource, DataTable).AsEnumerable()
            If Not .Any() Then Exit Sub
            ' More than one supplier code shows "Mixed supplier".
            If .Select(Function(x) x("SupplierCode")).Distinct.Count > 1 Then
                lblSupplier.Text = "Mixed supplier"
            Else
                ' With one supplier, the code and description both come from the first row.
                lblSupplier.Text = String.Format("{0} - {1}",
                                                 .Select(Function(x) x("SupplierCode")).First,
                                                 .Select(Function(x) x("SupplierDescription")).First)
            End If

            If .Select(Function(x) x("ProduceDescription")).Distinct.Count > 1 Then
                lblProduce.Text = "Mixed Produce"
            Else
                lblProduce.Text = CStr(.Select(Function(x) x("ProduceDescription")).First)
            End If

            If .Select(Function(x) x("VarietyDescription")).Distinct.Count > 1 Then
                lblVarieties.Text = "Mixed Variety"
            Else
                lblVarieties.Text = CStr(.Select(Function(x) x("VarietyDescription")).First)
            End If
            ' The run dates cover the earliest and latest StartDateTime among the rows, shown as
            ' short dates.
            Dim runStartDate As Date = .Min(Function(x) CDate(x("StartDateTime")))
            Dim runEndDate As Date = .Max(Function(x) CDate(x("StartDateTime")))

            lblRunDate.Text = String.Format("{0} - {1}",
                                            runStartDate.ToShortDateString(),
                                            runEndDate.ToShortDateString())
        End With
    End Sub

End Class
