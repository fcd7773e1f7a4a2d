' Builds a combined packout report for one or more packruns. The constructor sets the title,
' optionally removes the bin summary subreport and its page break, and fills the logo and
' organisation name from the application registry. LoadReport must run after DataSource has been
' set to a DataTable with a PackrunID column. It gathers those ids, optionally adds regrade
' packruns, and loads summary rows filtered by report mode. It then adds TippedWeight, Units and
' Crates columns that repeat one total on every row, and finally replaces DataSource with the
' filtered rows.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces.Enumerators
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Partial Public Class RunPackoutReportEVRETOCombined
    Inherits DevExpress.XtraReports.UI.XtraReport
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblCrates As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRepackLosses As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblRunDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplier As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrSubBinSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents xrSizeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents xrGradeDistChart As DevExpress.XtraReports.UI.XRChart
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProduce As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblVarieties As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplierAddress3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplierAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSupplierAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTETotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable8 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Assigned in the constructor before SetOrganiationDetails reads it; LoadReport also casts it
    ''' to SystemArguments to reach the database.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Distinct packrun ids from the incoming DataSource, plus regrade packrun ids when child
    ''' packruns are requested.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    Private _packoutReportDt As New DataTable
    Private _tippedReportDt As New DataTable
    Private _showChildPackruns As Boolean

    Sub New(ByVal sysArgs As ISystemArguments, ByVal reportTitle As String, ByVal showInwardsReceiptInformation As Boolean, showChildPackruns As Boolean)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _sysArgs = sysArgs
        lblTitle.Text = reportTitle

        ' The page break and subreport are removed together, so that a page break is never left in
        ' the footer without the subreport it separates.
        If Not showInwardsReceiptInformation Then
            ' Remove Supplied Produce
            Me.ReportFooter.Controls.Remove(Me.XrPageBreak1)
            Me.ReportFooter.Controls.Remove(Me.xrSubBinSummary)
        End If

        SetOrganiationDetails()
        _showChildPackruns = showChildPackruns

    End Sub

    Public Property IsSummmary As Boolean

    Private Sub SetOrganiationDetails()
        Dim CompanyReg As AppRegistryWraper
        CompanyReg = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, CompanyReg.CompanyLogo)
        ReportHelper.SetLabelText(Me, Me.lblOrganisationName.Name, CompanyReg.OrganisationName)


        CompanyReg = Nothing
    End Sub

    Public Sub LoadReport(ByVal combinedPackoutMode As CombinedPackoutReportFactory.ReportMode) Implements CombinedPackoutReportFactory.ICombinedPackoutReport.LoadReport

        ' DataSource must already be a DataTable whose PackrunID values convert to Integer, or the
        ' cast throws.
        _packrunIds = (From x In CType(DataSource, DataTable) Select CType(x("PackrunID"), Integer)).Distinct.ToList

        ' An empty id list is swapped for a single placeholder id, so the filter below always
        ' receives at least one id.
        _packrunIds = If(_packrunIds.Count = 0, {-99}.ToList, _packrunIds)

        ' Check if we want the child packruns added
        If _showChildPackruns Then
            Dim PackrunDb As New Packrun(_sysArgs)

            ' Iterates over a copy because the loop appends to _packrunIds. For ids {10, 12} where
            ' run 10 has regrade 15, the list becomes {10, 12, 15}. Added regrade ids are not
            ' themselves checked for further regrades.
            For Each PackrunID In _packrunIds.ToList
                If PackrunDb.OpenRecord(PackrunID).Result = IMethodResult.MethodResultStatus.Successful AndAlso
                    PackrunDb.RegradePackrunId > 0 Then
                    _packrunIds.Add(PackrunDb.RegradePackrunId)
                End If
            Next
        End If

        Dim packoutFilterArgs As New vw_RunPackoutSummaryReport.FilterArguments

        packoutFilterArgs.PackrunIds("=") = _packrunIds


        Select Case combinedPackoutMode
            ' Modes other than Original and Final leave the packrun type filter unset.
            Case CombinedPackoutReportFactory.ReportMode.Original
                ' Only show supplier produce
                packoutFilterArgs.PackrunTypeIds("=") = {CInt(PackrunTypeIndex.SupplierProduce)}.ToList

            Case CombinedPackoutReportFactory.ReportMode.Final
                ' Final widens Original's filter to include mixed produce runs as well as supplier
                ' produce runs.
                packoutFilterArgs.PackrunTypeIds("=") = {CInt(PackrunTypeIndex.SupplierProduce), CInt(PackrunTypeIndex.MixedProduce)}.ToList
        End Select

        _packoutReportDt = (New BusinessObjects.vw_RunPackoutSummaryReport(_sysArgs, Nothing)).ListAsDataTable(packoutFilterArgs)

        ' Add a Summary for sorting
        Dim sortingSummary As New XRGroupSortingSummary
        ' Groups under GroupHeader1 are ordered by the smallest MMCountMin in each group, lowest
        ' first.
        sortingSummary.Enabled = True
        sortingSummary.FieldName = "MMCountMin"
        sortingSummary.Function = SortingSummaryFunction.Min
        sortingSummary.SortOrder = XRColumnSortOrder.Ascending
        Me.GroupHeader1.SortingSummary = sortingSummary

        ' Tipped value 
        Dim totalTippedWeight As Decimal
        If combinedPackoutMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' In Final mode the tipped weight is the sum of PackedWeight over every row not
            ' flagged IsRegrade. This matches the regrade filter applied to the view at the end.
            totalTippedWeight = (From row In _packoutReportDt
                                 Where Not CBool(row("IsRegrade"))
                                 Select NzDec(row, "PackedWeight")).Sum
        Else
            If _packoutReportDt.Rows.Count > 0 Then
                ' Other modes take TotalPackedWeight from the first row of each PackrunId group,
                ' so a run is counted once however many rows it has. For example, run 10 at 500
                ' and run 12 at 300 give 800. An empty table leaves the total at 0.
                totalTippedWeight = _packoutReportDt.AsEnumerable.GroupBy(Function(x) x("PackrunId")).Sum(Function(g) CDec(g.First.Item("TotalPackedWeight")))
            End If
        End If

        ' Add a a derived column so can update values on report
        Dim TippedWeightCol As New DataColumn("TippedWeight", GetType(Decimal))
        ' A default value fills existing rows when the column is added, so every row carries the
        ' same grand total for the report to display.
        TippedWeightCol.DefaultValue = totalTippedWeight
        _packoutReportDt.Columns.Add(TippedWeightCol)

        ' Add units
        Dim packrunsTippedQuery As String = "SELECT SUM([Bins]) AS Units,SUM([TippedWeight]) AS TippedWeight, SUM([Crates]) AS Crates FROM [vw_RunPackoutTipped] Where PackrunId IN ({0})"
        ' Only supplier produce runs feed the tipped totals query. Their distinct ids are joined
        ' with commas, so {10, 12} becomes "IN (10,12)".
        Dim packrunsTipped As IEnumerable(Of Integer) = (From row In _packoutReportDt Where row("PackrunTypeID") = PackrunTypeIndex.SupplierProduce Select CType(row("PackrunId"), Integer)).Distinct
        packrunsTippedQuery = String.Format(packrunsTippedQuery, (String.Join(",", packrunsTipped)))


        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Dim result As Integer
        ' crates stays -1 only when there is no supplier produce run to query or the totals query
        ' returns no row. That value blanks the crates label further down.
        Dim tippedTotals As DataTable, crates As Integer = -1


        ' DirectCast requires the concrete SystemArguments type and throws InvalidCastException
        ' for any other ISystemArguments implementation.
        db = DirectCast(_sysArgs, SystemArguments).Db

        ' A failing query is passed on to the caller instead of leaving out the Units and Crates
        ' columns.
        ' With no supplier produce run the id list is empty, and "IN ()" is not valid SQL.
        If packrunsTipped.Any() Then
            Dim cmd = db.GetSqlStringCommand(packrunsTippedQuery)
            tippedTotals = Data.ExecuteDataTable(_sysArgs, Nothing, cmd)

            If tippedTotals.Rows.Count > 0 Then
                Try
                    ' SUM returns DBNull when no tipped rows match. Converting DBNull to Integer
                    ' throws, and the catch turns that into 0 units.
                    result = CType(tippedTotals.Rows(0).Item("Units"), Integer)

                Catch ex As Exception
                    result = 0
                End Try

                ' The Units and Crates columns are only added when the query ran and returned a
                ' row; otherwise the table has no such columns.
                Dim UnitsCol As New DataColumn("Units", GetType(Integer))
                UnitsCol.DefaultValue = result
                _packoutReportDt.Columns.Add(UnitsCol)

                ' Add Crates
                Try
                    crates = CType(tippedTotals.Rows(0).Item("Crates"), Integer)

                Catch ex As Exception
                    crates = 0
                End Try

                Dim cratesCol As New DataColumn("Crates", GetType(Integer))
                cratesCol.DefaultValue = crates
                _packoutReportDt.Columns.Add(cratesCol)
            End If
        End If

        If crates = -1 Then
            Me.lblCrates.Text = ""
        End If

        ' Add a filter to exlcude regrades
        Dim view As DataView = _packoutReportDt.DefaultView
        If combinedPackoutMode = CombinedPackoutReportFactory.ReportMode.Final Then
            ' Final mode hides regrade rows, keeping the displayed rows consistent with a tipped
            ' weight that also excludes them.
            view.RowFilter = "IsRegrade = False"
        End If

        ' ToTable copies only the rows passing the filter into a new table, which replaces the
        ' original DataSource. A later call to LoadReport would read its packrun ids from this new
        ' table.
        DataSource = view.ToTable

    End Sub

End Class
