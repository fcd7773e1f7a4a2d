' Builds a combined packout report for one or more packruns. The packrun ids come from the rows
' first bound as DataSource. LoadReport adds regrade runs to those ids when asked, reloads the
' rows from the run packout summary view filtered by mode, stamps every row with report-wide
' tipped weight, units and crates, and then rebinds. The constructor must run first, because it
' stores the system arguments that LoadReport and the organisation header read. While the report
' prints, each group footer reads the bound table back to work out the size's share of the tipped
' weight and of its grade, and draws an outline under non-saleable groups.
Imports System.Data.Common
Imports DevExpress.Charts.Native
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports DorleZa.Interfaces
Imports System.Windows.Forms

Partial Public Class RunPackoutReportBRADANORCombined
    Inherits DevExpress.XtraReports.UI.XtraReport
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport

    ''' <summary>
    ''' A table summarising the data displayed in the report
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable

    Public Sub New(sysArgs As ISystemArguments, reportTitle As String, showInwardsReceiptInformation As Boolean, showChildPackruns As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        lblTitle.Text = reportTitle
        ' Removing the page break and bin summary from the footer drops the inwards receipt
        ' section entirely rather than hiding it.
        If Not showInwardsReceiptInformation Then
            ReportFooter.Controls.Remove(XrPageBreak1)
            ReportFooter.Controls.Remove(xrSubBinSummary)
        End If

        ' _sysArgs must be assigned before this call, because the registry lookup inside it reads
        ' the system arguments.
        SetOrganiationDetails()

        _showChildPackruns = showChildPackruns
    End Sub

    Public Property IsSummmary As Boolean
        Get
            Return _IsSummmary
        End Get
        Set(value As Boolean)
            _IsSummmary = value
        End Set
    End Property

    Private Sub SetOrganiationDetails()
        Dim defaults = Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, defaults.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, defaults.OrganisationName)

        defaults = Nothing
    End Sub

    Public Sub LoadReport(ByVal combinedPackoutMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport

        ' Get the packrun that was sent through
        _packrunIds = (From dr In CType(DataSource, DataTable)
                       Select CType(dr("PackrunID"), Integer)).Distinct.ToList

        ' With no incoming rows the list holds only -99, so the view filter is never given an
        ' empty list.
        _packrunIds = If(_packrunIds.Count = 0, {-99}.ToList, _packrunIds)

        If _showChildPackruns Then
            ' Check if passed packrun is a regrade packrun
            Dim currentPackrun As New Packrun(_sysArgs)
            ' The loop walks a copy so that regrade ids can be appended to _packrunIds inside it.
            ' Appended ids are not examined in turn, so only one level of regrade is followed.
            For Each Id In _packrunIds.ToList
                If currentPackrun.OpenRecord(Id).Result = IMethodResult.MethodResultStatus.Successful Then
                    If currentPackrun.RegradePackrunId > 0 Then
                        _packrunIds.Add(currentPackrun.RegradePackrunId)
                    End If
                End If
            Next
        End If

        Dim f As New vw_RunPackoutSummaryReport.FilterArguments
        f.PackrunIds("=") = _packrunIds

        ' Original limits rows to packout runs and Final adds regrade runs. Any other mode sets no
        ' run-type filter.
        Select Case combinedPackoutMode
            Case CombinedPackoutReportFactory.ReportMode.Original
                f.PackrunTypeIds("=") = {CInt(Enumerators.PackrunTypeIndex.Packout)}.ToList
            Case CombinedPackoutReportFactory.ReportMode.Final
                f.PackrunTypeIds("=") = {CInt(Enumerators.PackrunTypeIndex.Packout), CInt(Enumerators.PackrunTypeIndex.ReGrade)}.ToList
        End Select

        _packoutReportDt = (New vw_RunPackoutSummaryReport(_sysArgs, Nothing)).ListAsDataTable(f)

        Dim sortingSummary As New XRGroupSortingSummary
        sortingSummary.Enabled = True
        sortingSummary.FieldName = "MMCountMin"
        sortingSummary.Function = SortingSummaryFunction.Min
        sortingSummary.SortOrder = XRColumnSortOrder.Ascending

        ' Groups print in ascending order of their smallest MMCountMin value.
        GroupHeader1.SortingSummary = sortingSummary

        Dim reportTippedWeight As Decimal
        ' Get the total for the whole run
        If combinedPackoutMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' In Final mode the total is the packed weight of the non-regrade rows only.
            reportTippedWeight = (From row In _packoutReportDt Where Not CBool(row("IsRegrade"))
                                  Select row.NzDec("PackedWeight")).Sum
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                ' Each row repeats its run's TotalPackedWeight, so one value is taken per run and
                ' summed. Runs whose rows carry 500, 500 and 300 give 800.
                reportTippedWeight = _packoutReportDt.AsEnumerable.GroupBy(Function(x) x("PackrunId")).Sum(Function(g) CDec(g.First()("TotalPackedWeight")))
            End If
        End If

        Dim newColumn As New DataColumn("TippedWeight", GetType(Decimal))
        ' Adding a column with a DefaultValue to a table that already has rows fills every
        ' existing row with that value. Each row therefore carries the same report total, which
        ' GroupFooter1_BeforePrint reads back.
        newColumn.DefaultValue = reportTippedWeight
        _packoutReportDt.Columns.Add(newColumn)

        'Adding units
        Dim sqlQuery As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId IN ({0})"

        ' Only packout-type runs are sent to the tipped view, so regrade rows loaded in Final mode
        ' add no units or crates.
        Dim packrunIds = (From row In _packoutReportDt
                          Where row("PackrunTypeID") = Enumerators.PackrunTypeIndex.Packout
                          Select CInt(row("PackrunId"))).Distinct

        sqlQuery = String.Format(sqlQuery, String.Join(",", packrunIds))

        Dim db = CType(_sysArgs, SystemArguments).Db
        Dim units As Integer
        ' -1 marks that no tipped row was read, because there was no packout run to query or the
        ' query returned nothing. The Units and Crates columns are then never added, and the
        ' crates label is blanked below. A failing query is passed on to the caller.
        Dim crates As Integer = -1
        ' With no packout run the id list is empty, and "IN ()" is not valid SQL.
        If packrunIds.Any() Then
            Dim objDbCommand As DbCommand = db.GetSqlStringCommand(sqlQuery)
            Dim tippedDt As DataTable
            tippedDt = Data.ExecuteDataTable(_sysArgs, Nothing, objDbCommand)

            If tippedDt.Rows.Count > 0 Then
                ' A SUM over no matching rows yields NULL, which CInt rejects, so units fall back
                ' to 0. Crates below are handled the same way.
                Try
                    units = CInt(tippedDt.Rows(0)("Units"))
                Catch ex As Exception
                    units = 0
                End Try

                newColumn = New DataColumn("Units", GetType(Integer))
                newColumn.DefaultValue = units
                _packoutReportDt.Columns.Add(newColumn)

                Try
                    crates = CInt(tippedDt.Rows(0)("Crates"))
                Catch ex As Exception
                    crates = 0
                End Try


                newColumn = New DataColumn("Crates", GetType(Integer))
                newColumn.DefaultValue = crates
                _packoutReportDt.Columns.Add(newColumn)
            End If
        End If

        If crates = -1 Then
            lblCrates.Text = ""
        End If

        Dim reportDataview As DataView = _packoutReportDt.DefaultView
        If combinedPackoutMode = CombinedPackoutReportFactory.ReportMode.Final Then
            reportDataview.RowFilter = "IsRegrade = False"
        End If

        ' ToTable copies only the rows visible through the filter into a new table, so in Final
        ' mode the bound data excludes regrade rows even though they were loaded.
        DataSource = reportDataview.ToTable

    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        ' These values come from the current row of the group that is closing.
        Dim gradeCode As String = GetCurrentColumnValue("GradeCode")
        Dim sizeCode As String = GetCurrentColumnValue("ProductSizeCode")
        Dim tippedWeight As Decimal = GetCurrentColumnValue("TippedWeight")
        Dim saleable As Boolean = GetCurrentColumnValue("Marketable")

        Dim reportData As DataTable
        reportData = DataSource

        Dim percentOfTotal As Decimal = 0
        Dim percentOfGrade As Decimal = 0
        If reportData.Rows.Count <> 0 Then

            ' The packed weight of the rows for this grade and size is the numerator of both
            ' percentages.
            Dim singleProductDr = (From dr In reportData
                                   Where dr("ProductSizeCode") = sizeCode AndAlso dr("GradeCode") = gradeCode)
            ' The grade's rows of every size, this one's too: the percentage of grade is the size's share of them.
            Dim rangeProductDr = (From dr In reportData
                                  Where dr("GradeCode") = gradeCode)

            ' CInt rounds each weight to a whole number before summing, so 10.6 and 20.4 give 11 +
            ' 20 = 31.
            Dim rangeGrade = (From dr In rangeProductDr
                              Select CInt(dr("PackedWeight"))).Sum

            Dim minSize As String = Aggregate dr In reportData
                                    Where dr("GradeCode") = gradeCode
                                    Select CStr(dr("ProductSizeCode")) Into Min()
            Dim maxSize As String = Aggregate dr In reportData
                                    Where dr("GradeCode") = gradeCode
                                    Select CStr(dr("ProductSizeCode")) Into Max()

            Dim packed As Decimal
            If singleProductDr.Count <> 0 Then
                packed = (From row In singleProductDr.CopyToDataTable
                          Select row.NzDec("PackedWeight")).Sum

                ' Redraw the border
                If Not saleable Then

                    ' Non-saleable groups get a bottom border on the table and on each cell of its
                    ' last row, so the outline closes under them.
                    tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom
                    ' Only show the external borders
                    For Each cell As XRTableCell In tableDetail.Rows.LastRow.Cells
                        cell.Borders = BorderSide.Bottom

                        ' Because of the ElseIf, a last row with a single cell gets only the left
                        ' side.
                        If cell Is tableDetail.Rows.LastRow.Cells(0) Then
                            cell.Borders = cell.Borders Or BorderSide.Left
                        ElseIf cell Is tableDetail.Rows.LastRow.Cells(tableDetail.Rows.LastRow.Cells.Count - 1) Then
                            cell.Borders = cell.Borders Or BorderSide.Right
                        End If
                    Next

                End If

                ' A packed weight of zero leaves both percentages at 0.
                If packed <> 0 Then
                    ' Set overall totals
                    If tippedWeight = 0 Then
                        percentOfTotal = 0
                    Else
                        ' For example, 250 packed against 1000 tipped gives 0.25.
                        percentOfTotal = packed / tippedWeight
                    End If

                    ' For example, 250 packed within a grade total of 400 gives 0.625.
                    percentOfGrade = packed / rangeGrade

                End If

                ' The percent format multiplies by 100, so 0.625 prints as 62.50%. These labels
                ' are updated only when the grade and size have matching rows.
                lblPercentOfTotal.Text = String.Format("{0:0.00%}", percentOfTotal)
                lblPercentOfGrade.Text = String.Format("{0:0.00%}", percentOfGrade)
            End If

        End If

    End Sub

End Class
