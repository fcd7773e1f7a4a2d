' Builds a DevExpress packout report for one or more packruns, with a title, the organisation's
' logo and name, and per-grade, per-size percentage cells. The constructor loads the controls,
' stores its arguments, applies the branding and then calls LoadReportData. LoadReportData fetches
' the summary rows and gives every row the same run-wide TippedWeight, Units and Crates values. It
' then binds a filtered copy of that table as the DataSource. The group-footer BeforePrint handler
' reads that bound copy back as a DataTable, so the data must be loaded before printing starts.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DorleZa.Interfaces
Imports DorleZa.ApplicationLogic

Partial Public Class RunPackoutReportFenmeBex
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents tableDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents tableRowRepackLosses As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable

    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tableRowRepackLosses1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRepackLosses1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As Reporting.RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrSubBinSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents xrSizeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents xrGradeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel

    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

    Private _sysArgs As ISystemArguments

    Private _packrunIds As List(Of Integer)

    Private _packoutReportDt As DataTable = New DataTable

    Private _tippedReportDt As DataTable = New DataTable
    Private _rejectAnalysisReport As DataTable = New DataTable

    ''' <summary>
    ''' The control fields are declared without instances, so InitializeComponent runs before the
    ''' title label or the branding controls are touched. LoadReportData runs last, once the packrun
    ''' ids are stored.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, ByVal packrunIds As List(Of Integer), ByVal reportTitle As String, ByVal rejectAnalysisReport As DataTable, Optional originalPackrunCode As String = "")
        InitializeComponent()

        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        SetOrganiationDetails()
        LoadReportData(originalPackrunCode)

    End Sub

    Private _IsSummmary As Boolean
    Public Property IsSummmary() As Boolean
        Get
            Return _IsSummmary
        End Get
        Set(value As Boolean)
            _IsSummmary = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the application registry once and sets the logo and organisation name, finding each
    ''' control through ReportHelper by its control name.
    ''' </summary>
    Private Sub SetOrganiationDetails()
        Dim reg = Registry.AppReg(_sysArgs)

        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, reg.CompanyLogo)
        ReportHelper.SetLabelText(Me, lblOrganisationName.Name, reg.OrganisationName)
        reg = Nothing
    End Sub

    ''' <summary>
    ''' When originalPackrunCode is not empty, it replaces the PackrunCode of every loaded row, so
    ''' the report shows that code instead of the loaded runs' own codes.
    ''' </summary>
    Private Sub LoadReportData(ByVal originalPackrunCode As String)

        Dim filterArgs As New vw_RunPackoutSummaryReport.FilterArguments
        filterArgs.PackrunIds = _packrunIds
        _packoutReportDt = (New vw_RunPackoutSummaryReport(_sysArgs)).ListAsDataTable(filterArgs)


        If originalPackrunCode.Length > 0 Then
            For Each ln As DataRow In _packoutReportDt.Rows
                ln.Item("PackrunCode") = originalPackrunCode
            Next
        End If


        ' Groups under GroupHeader1 are ordered by the smallest MMCountMin in each group, in
        ' ascending order. For example, a group whose lowest MMCountMin is 12 prints before one
        ' whose lowest is 20.
        Dim sumSortBy As New XRGroupSortingSummary
        sumSortBy.Enabled = True
        sumSortBy.FieldName() = "MMCountMin"
        sumSortBy.Function = SortingSummaryFunction.Min
        sumSortBy.SortOrder = XRColumnSortOrder.Ascending

        ' Add summary sort info.
        GroupHeader1.SortingSummary = sumSortBy

        '==============================================================================================
        'Find total tipped weight
        Dim totalPackedWeight As Decimal
        ' With several runs, the total is the sum of PackedWeight over the non-regrade rows. With
        ' one run, it is the TotalPackedWeight value of the first row. With one run and no rows,
        ' it stays 0.
        If _packrunIds.Count > 1 Then

            totalPackedWeight = (From row As DataRow In _packoutReportDt Where Not CBool(row("IsRegrade")) Select (NzDec(row, "PackedWeight"))).Sum

        ElseIf _packoutReportDt.Rows.Count > 0 Then 'In the case of a reprint there will only be one packrun Id but we want the real total instead of the pagewise total
            totalPackedWeight = CDec(_packoutReportDt.AsEnumerable().FirstOrDefault()("TotalPackedWeight"))

        End If

        Dim column As New DataColumn("TippedWeight")
        column.DataType = GetType(Decimal)
        ' Adding a column with a DefaultValue fills that value into the rows already in the table.
        ' Every row therefore carries the same run-wide total, and the footer handler reads it as
        ' TippedWeight.
        column.DefaultValue = totalPackedWeight
        _packoutReportDt.Columns.Add(column)

        '==============================================================================================
        'Find total tipped weight
        Dim sql As String
        ' A SUM with no GROUP BY returns exactly one row even when no tipped rows match, and its
        ' sums are then NULL.
        sql = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates " &
              "FROM [vw_RunPackoutTipped] Where PackrunId = @PackrunId"

        With CType(_sysArgs, SystemArguments).Db

            Dim dbCmd = .GetSqlStringCommand(sql)
            ' Only the first packrun id is queried, even when several runs are loaded. With an
            ' empty list, the exception is passed on to the caller.
            .AddInParameter(dbCmd, "PackrunId", DbType.Int32, _packrunIds.First)
            Dim tippedDt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, dbCmd)
            If tippedDt.Rows.Count > 0 Then

                ' Holds the summed Units (bin count) from the query, not a weight. A NULL sum
                ' makes CInt throw, and the Catch turns that into 0.
                Dim tippedWeight As Integer
                Try
                    tippedWeight = CInt(tippedDt.Rows(0)("Units"))
                Catch ex As Exception
                    tippedWeight = 0
                End Try
                Dim newColumn As New DataColumn("Units")
                newColumn.DataType = GetType(Integer)
                newColumn.DefaultValue = tippedWeight
                _packoutReportDt.Columns.Add(newColumn)

                'Put crates in here
                Dim crates As Integer = 0
                Try
                    crates = CInt(tippedDt.Rows(0)("Crates"))
                Catch ex As Exception
                    crates = 0
                End Try
                ' Crates follows the same pattern as Units: the value goes into every row through
                ' the column default, and a NULL sum becomes 0.
                Dim newColumnA As New DataColumn("Crates")
                newColumnA.DataType = GetType(Integer)
                newColumnA.DefaultValue = crates
                _packoutReportDt.Columns.Add(newColumnA)

            End If

        End With


        ' With several runs, regrade rows are dropped from the view. With one run, they stay, and
        ' the footer's regrade queries depend on them.
        Dim dv As DataView = _packoutReportDt.DefaultView

        ' Filter the table...
        If _packrunIds.Count > 1 Then _
                dv.RowFilter = "IsRegrade = False"

        ' ToTable copies the visible rows into a new table, so later changes to _packoutReportDt
        ' do not reach the bound data.
        DataSource = dv.ToTable()

    End Sub

    'When a new grade starts:
    'Find grade tipped weight
    'Find grade marketable if 1 set
    'St4ylize grade marketable = 0
    'Find grade Marketable total tipped weight
    'Calculate percentage 
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        ' These are the current row's values. The TippedWeight read here is the run-wide total
        ' added in LoadReportData.
        Dim GradeCode As String = CStr(GetCurrentColumnValue("GradeCode"))
        Dim SizeCode As String = CStr(GetCurrentColumnValue("ProductSizeCode"))
        Dim tippedWeight As Decimal = CDec(GetCurrentColumnValue("TippedWeight"))
        Dim isMarketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim dt As DataTable = CType(DataSource, DataTable)

        Dim sizeCodeFirst, sizeCodeLast As String
        Dim GradeOrChildMarketableWeight As Decimal
        Dim totalMarketableWeight As Decimal
        Dim gradePercentage As Decimal = 0
        Dim totalPercentage As Decimal = 0

        ' With no rows, the method returns before either percentage label is written, so both keep
        ' their previous text.
        If dt.Rows.Count = 0 Then Return


        ' Selects marketable regrade rows of this size whose own grade or parent grade is the
        ' current grade. When several runs are loaded, the bound table holds no regrade rows, so
        ' this query and the next one are empty and both labels read 0.00%.
        Dim GradeOrChildMarketableDt = From row As DataRow In dt
                              Where (row.Field(Of String)("GradeCode") = GradeCode Or row.Field(Of String)("ParentGradeCode") = GradeCode) _
                              And row.Field(Of String)("ProductSizeCode") = SizeCode _
                              And row.Field(Of Boolean)("Marketable") = True _
                              And row.Field(Of Boolean)("IsRegrade") = True

        ' Selects only the rows whose own grade is the current one, so it is a subset of the
        ' grade-or-child rows. For example, 200 kg of own-grade weight plus 50 kg under child
        ' grades gives 250 / 200, which shows as 125.00%.
        Dim allGradeRegradesDt = From row As DataRow In dt
                              Where (row.Field(Of String)("GradeCode") = GradeCode) _
                              And row.Field(Of String)("ProductSizeCode") = SizeCode _
                              And row.Field(Of Boolean)("Marketable") = True _
                              And row.Field(Of Boolean)("IsRegrade") = True

        ' Each weight is summed as a decimal, so fractions are kept and a null weight counts as 0.
        totalMarketableWeight = (From dr As DataRow In allGradeRegradesDt Select dr.NzDec("PackedWeight")).Sum()

        Dim rowOfMarketableSize = From row As DataRow In dt
                              Where row.Field(Of String)("GradeCode") = GradeCode _
                              And row.Field(Of String)("ProductSizeCode") = SizeCode _
                              And row.Field(Of Boolean)("Marketable") = True
        sizeCodeFirst = CStr((From dr In rowOfMarketableSize Select (dr("ProductSizeCode"))).Min)

        Dim rowOfMarketableSizeLast = From row As DataRow In dt
                      Where row.Field(Of String)("GradeCode") = GradeCode _
                      And row.Field(Of String)("ProductSizeCode") = SizeCode _
                      And row.Field(Of Boolean)("Marketable") = True
        sizeCodeLast = CStr((From dr In rowOfMarketableSizeLast Select (dr("ProductSizeCode"))).Max)

        ' Count runs the deferred query. When nothing matches, both labels show 0.00% and no
        ' border styling is applied.
        If GradeOrChildMarketableDt.Count = 0 Then
            lblPercentOfTotal.Text = String.Format("{0:0.00%}", gradePercentage)
            lblPercentOfGrade.Text = String.Format("{0:0.00%}", totalPercentage)
            Return
        End If


        ' The Count check above matters here, because CopyToDataTable throws on an empty sequence.
        Dim dt2 = GradeOrChildMarketableDt.CopyToDataTable()
        GradeOrChildMarketableWeight = (From row As DataRow In dt2 Select (NzDec(row, "PackedWeight"))).Sum

        ' Non-marketable rows get a bottom border that closes off the table's last row.
        If isMarketable = False Then
            tableDetail.Borders = tableDetail.Borders Or BorderSide.Bottom
            With tableDetail.Rows.LastRow.Cells
                For Each cell As XRTableCell In .Cast(Of XRTableCell)()
                    ' This assignment replaces each cell's previous borders with the bottom border
                    ' only.
                    cell.Borders = BorderSide.Bottom
                    ' The first cell also gets a left border, and the last cell a right border. A
                    ' row with a single cell matches the first test only, so it gets a left border
                    ' but no right border.
                    If cell Is .Item(0) Then
                        cell.Borders = cell.Borders Or BorderSide.Left

                    ElseIf cell Is tableDetail.Rows.LastRow.Cells(.Count - 1) Then
                        cell.Borders = cell.Borders Or BorderSide.Right

                    End If

                Next
            End With

        End If


        ' A zero grade-or-child weight leaves both percentages at 0.
        If GradeOrChildMarketableWeight <> 0 Then

            '-----------------------------------------------------------------------------
            ' Calculate Percentages
            '----------------------------------------------------------------------------

            If tippedWeight = 0 Then
                gradePercentage = 0
            Else
                ' Example: 250 kg of grade-or-child weight against a 1,000 kg run total gives
                ' 0.25, which displays as 25.00% in lblPercentOfTotal.
                gradePercentage = GradeOrChildMarketableWeight / tippedWeight
            End If
            If totalMarketableWeight <> 0 Then
                ' Divides by the own-grade regrade weight only when that weight is non-zero, which
                ' avoids dividing by zero.
                totalPercentage = GradeOrChildMarketableWeight / totalMarketableWeight
            End If

        End If


        'grade percentage should appear when total weight changes
        lblPercentOfTotal.Text = String.Format("{0:0.00%}", gradePercentage)
        ' The 0.00% format multiplies the value by 100 and keeps two decimals, so 0.25 prints as
        ' 25.00%.
        lblPercentOfGrade.Text = String.Format("{0:0.00%}", totalPercentage)

    End Sub

End Class
