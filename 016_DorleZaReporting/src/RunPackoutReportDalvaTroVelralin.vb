' Builds a packout report for a single packrun. The constructor sets the organisation logo and
' name, then LoadReportData fills the data tables before any print event runs. LoadReportData
' takes the supplier's season-to-date summary rows, keeps the first packrun's rows as the report
' data source, and adds tipped weight, bin and crate columns. Print events then attach the chart,
' grade, year-to-date and optional reject-analysis subreports, and fill header labels from the
' first data row. _sysArgs and _packrunIds must be assigned before LoadReportData runs, and the
' later handlers read the tables it builds.
Imports DorleZa.Reporting.ReportHelper
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports DevExpress
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI

Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Imports Torvovia.Core
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Public Class RunPackoutReportDalvaTroVelralin

    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Rows of the first packrun plus the added total columns, unfiltered, so regrade rows stay in
    ''' it even when the data source drops them.
    ''' </summary>
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _rejectAnalysisReport As New DataTable
    ''' <summary>
    ''' Summary rows for the supplier and season up to the end of the run's day, sorted by
    ''' ReportingCode, and passed to the year-to-date subreport.
    ''' </summary>
    Private _ytdData As New DataTable
    Private _IsSummmary As Boolean

    Public Sub New(sysArgs As ISystemArguments, packrunIds As List(Of Integer), reportTitle As String,
                   rejectAnalysisReport As DataTable)
        MyBase.New()
        InitializeComponent()
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        lblTitle.Text = reportTitle
        _rejectAnalysisReport = rejectAnalysisReport
        ' Registry values and data loading depend on _sysArgs and _packrunIds, so both calls must
        ' stay after these assignments.
        SetOrganiationDetails()
        LoadReportData()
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
        Dim reg = Registry.AppReg(_sysArgs)
        SetPictureBoxImage(Me, pbCompanyLogo.Name, reg.CompanyLogo)
        SetLabelText(Me, lblOrganisationName.Name, reg.OrganisationName)
        reg = Nothing
    End Sub

    Private Sub LoadReportData()
        Dim packrun = New Packrun(_sysArgs)
        ' Only the first packrun id is opened, and its supplier, season and start time drive the
        ' filter below.
        packrun.OpenRecord(_packrunIds.First)

        'filter data by supplier up to the end of the run's day within the season
        Dim args As New DorleZa.BusinessObjects.vw_RunPackoutSummaryReport.FilterArguments
        args.SupplierCode("=") = packrun.Planting.SupplierModule.Supplier.SupplierCode
        args.StartDateTime("<=") = packrun.StartDateTime.EndOfDay
        args.SeasonId("=") = packrun.Planting.SeasonId
        Dim dt = New DorleZa.BusinessObjects.vw_RunPackoutSummaryReport(_sysArgs, Nothing).ListAsDataTable(args)
        ' CopyToDataTable throws on an empty sequence, so an empty result is kept as the original
        ' table.
        If dt.Rows.Count > 0 Then
            _ytdData = (From row In dt Order By row("ReportingCode")).CopyToDataTable
        Else
            _ytdData = dt
        End If

        ' Keeps only the first packrun's rows. With no match the report cannot be built, so the
        ' exception below stops construction.
        Dim result = From row In _ytdData Where row.NzStr("PackrunId") = _packrunIds.First
        If result.Count > 0 Then
            _packoutReportDt = result.CopyToDataTable
        Else
            Throw New Exception("Unable to Load Report data. Please make sure Packrun has been completed or summary data has been" +
                                " recalculated.")
        End If

        'Sort by min mass count
        Dim grpSorting As New XRGroupSortingSummary
        grpSorting.Enabled = True
        grpSorting.FieldName = "MMCountMin"
        grpSorting.Function = SortingSummaryFunction.[Min]
        grpSorting.SortOrder = XRColumnSortOrder.Ascending
        Me.GroupHeader1.SortingSummary = grpSorting

        'get total tipped weight
        Dim tippedWeight As Decimal
        ' With several ids, the total is the sum of PackedWeight over non-regrade rows of the
        ' first packrun, e.g. rows 100 and 250 plus a 40 regrade row give 350. With one id, the
        ' first row's TotalPackedWeight is used.
        If _packrunIds.Count() > 1 Then
            tippedWeight = (From row In _packoutReportDt Where Not CBool(row("IsRegrade"))
                            Select row.NzDec("PackedWeight")).Sum()
        Else
            ' Always true here, because an empty result already threw above.
            If _packoutReportDt.Rows.Count > 0 Then
                tippedWeight = _packoutReportDt.AsEnumerable().FirstOrDefault()("TotalPackedWeight")
            End If
        End If

        ' A column added with a DefaultValue fills that value into every existing row, so each row
        ' carries the same run total.
        Dim column As DataColumn = New DataColumn("TippedWeight", GetType(Decimal))
        column.DefaultValue = tippedWeight
        _packoutReportDt.Columns.Add(column)

        'calc tipped bins
        Dim units As Integer

        ' Without GROUP BY this aggregate returns one row even when the run has no tipped records.
        ' The TippedWeight it sums is not read below.
        Dim mySql As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped]" +
            " Where PackrunId = @PackrunId"

        Dim db = CType(_sysArgs, SystemArguments).Db
        Try
            Dim cmd = db.GetSqlStringCommand(mySql)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, _packrunIds.First)
            Dim tippedDt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            ' Units and Crates are added only when the query returns a row. If the query fails,
            ' the outer Catch passes the error on to the caller.
            If tippedDt.Rows.Count > 0 Then
                Try
                    ' A SUM over no rows returns NULL, and converting that to Integer throws, so
                    ' the catch turns it into 0.
                    units = tippedDt.Rows(0)("Units")
                Catch ex As Exception
                    units = 0
                End Try
                column = New DataColumn("Units", GetType(Integer))
                column.DefaultValue = units
                _packoutReportDt.Columns.Add(column)
                Dim crates = 0
                Try
                    crates = tippedDt.Rows(0)("Crates")
                Catch ex As Exception
                    crates = 0
                End Try
                column = New DataColumn("Crates", GetType(Integer))
                column.DefaultValue = crates
                _packoutReportDt.Columns.Add(column)
            End If
        Catch ex As Exception
            Throw
        End Try

        Dim view = _packoutReportDt.DefaultView
        If _packrunIds.Count() > 1 Then
            ' Regrade rows are dropped from the data source only when several ids were passed. A
            ' single run keeps them.
            view.RowFilter = "IsRegrade = False"
        End If

        ' ToTable copies the filtered rows into a new DataTable. The later casts of DataSource to
        ' DataTable rely on this.
        Me.DataSource = view.ToTable
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs)
    End Sub

    Private Sub GroupFooter2_BeforePrint(sender As Object, e As PrintEventArgs)
    End Sub

    ''' <summary>
    ''' Runs on GroupHeader1's BeforePrint alongside GroupHeader1_BeforePrint, and rebuilds every
    ''' subreport each time that header prints.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        SetChartData()
        LoadSummaryData()
        Dim rptSub = New RunPackoutReportVelralinSub(_sysArgs)
        ' The grade subreport gets the unfiltered table, including regrade rows.
        rptSub.DataSource = _packoutReportDt
        rptSub.DataMember = ""
        rptSub.DataAdapter = Nothing
        Me.XrSubGrade.ReportSource = rptSub

        ' Without a reject table, both the page break and its subreport are hidden so no empty
        ' page is printed.
        If _rejectAnalysisReport Is Nothing Then
            XrPageBreak1.Visible = False
            XrSubRejectAnalysis.Visible = False

        Else
            Dim rpt = New RejectAnalysisReport(_sysArgs)
            rpt.DataSource = _rejectAnalysisReport
            rpt.DataMember = ""
            rpt.DataAdapter = Nothing
            Me.XrSubRejectAnalysis.ReportSource = rpt
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim Reg = Registry.AppReg(_sysArgs)
        If Reg.IncludePackoutReportText Then
            ' The round trip through ToShortDateString strips the time, so a run at 14:30 on the
            ' PackedOnTo date still falls inside the range when PackedOnTo holds a midnight date.
            Dim reportDate = CDate(CDate(GetCurrentColumnValue("StartDateTime")).ToShortDateString)
            Dim obj = New BusinessObjects.PackoutReportText(_sysArgs)
            Dim pReportText = obj.ListAsPackoutReportTexts
            If pReportText.Count > 0 Then
                ' The loop does not stop at a match, so when ranges overlap the last matching text
                ' wins.
                For Each packoutText In pReportText
                    If reportDate >= packoutText.PackedOnFrom And reportDate <= packoutText.PackedOnTo Then
                        Me.lblPackoutReportText.Text = packoutText.ReportText
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub LoadSummaryData()
        ' The subreport receives the season-to-date rows through its constructor and the current
        ' run's filtered table as its data source.
        Dim rptSub = New PackrunSummaryYTDSubVelralin(_sysArgs, _ytdData)
        rptSub.DataSource = Me.DataSource
        rptSub.DataMember = ""
        rptSub.DataAdapter = Nothing
        Me.XrSubYtdSummary.ReportSource = rptSub

    End Sub

    Private Sub lblPickDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPickDate.BeforePrint
        Me.lblPickDate.Text = CType(Me.DataSource, DataTable).Rows(0).NzDate("HarvestDate").Value.ToShortDateString
    End Sub

    Private Sub lblPackDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPackDate.BeforePrint
        Me.lblPackDate.Text = CType(Me.DataSource, DataTable).Rows(0).NzDate("StartDateTime").Value.ToShortDateString
    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub

    Private Sub SetSupplierAddressDetails()
        Dim mailingAddress1 As String = ""
        Dim mailingAddress2 As String = ""
        Dim entityName As String = ""
        Dim csu = New Supplier(_sysArgs)
        ' The supplier is looked up from the first data row. If the lookup fails, all three labels
        ' are cleared.
        Dim supplierCode As String = CType(Me.DataSource, DataTable).Rows(0).NzStr("SupplierCode")
        Dim result As IMethodResult = csu.OpenRecordBySupplierCode(supplierCode)
        If result.Result = IMethodResult.MethodResultStatus.Success Then
            If String.IsNullOrEmpty(GetCurrentColumnValue("MailingAddress1")) Then
                Dim postalAddress = (From w In csu.Entity.EntityAddresss Where w.GardeLinCode = $"{csu.Entity.EntityCode}Postal" Select w.GardeLinAddress)
                Dim strAddress() As String = String.Join(" ", postalAddress.ToArray).Split(vbCrLf)
                If postalAddress.Count > 0 Then
                    mailingAddress1 = strAddress(0)
                    If strAddress.Count > 1 Then
                        For i As Integer = 1 To strAddress.Count - 1
                            mailingAddress2 &= strAddress(i) & " "
                        Next
                    End If
                End If
            Else
                mailingAddress1 = GetCurrentColumnValue("MailingAddress1")
                mailingAddress2 = GetCurrentColumnValue("MailingAddress2")
            End If
            ' A blank or whitespace-only entity name on the row is replaced by the supplier
            ' entity's own name.
            If String.IsNullOrEmpty(CStr(GetCurrentColumnValue("EntityName")).Trim) Then
                entityName = csu.Entity.EntityName
            Else
                entityName = GetCurrentColumnValue("EntityName")
            End If
        End If

        lblEntityName.Text = entityName
        lblMailingAddress1.Text = mailingAddress1
        lblMailingAddress2.Text = mailingAddress2
    End Sub

    Private Sub ReportFooter_BeforePrint_1(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Convert.ToString turns a DBNull comment into an empty string, so the label is cleared
        ' instead of throwing.
        Dim commentText As String = Convert.ToString(GetCurrentColumnValue("PackoutReportComments"))
        lblPackoutReportComments.Text = commentText

    End Sub
    Private Sub SetChartData()
        ' Both charts draw from the filtered data source table, not the unfiltered packout table.
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
