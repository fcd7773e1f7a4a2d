' Builds a portrait packout report for one packrun: the constructor stores three caller-supplied
' tables and the packrun id, applies the organisation name and logo, then queries the packout view
' to become the main data source. Each group header's BeforePrint builds one subreport. The reject
' analysis, sample test and fruit count sections are cancelled when their table is Nothing or
' empty, while the packout section always reuses the main data source. Supplier, planting and
' variety come from the first sorted packout row and feed the sample and fruit count subreports,
' so they stay Nothing when the query finds no rows.
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core
Imports Torvovia.Reporting

Public Class RunPackoutReportBrasaZaquash
    Inherits BaseReportPortrait

    Private _packrunId As Integer

    ''' <summary>
    ''' Each read constructs a new Packrun and opens its record again, so every access hits the
    ''' record afresh.
    ''' </summary>
    Private ReadOnly Property Packrun() As Packrun
        Get
            Packrun = New Packrun(mSysArgs)
            Packrun.OpenRecord(_packrunId)
        End Get
    End Property

    Dim _rejectAnalysiDatasource As DataTable
    Dim _sampleTestDatasource As DataTable
    Dim _averageFruitCountDatasource As New DataTable
    Dim _companyLogo As Image
    Dim _organisationName As String

    Dim _runSupplier As String
    Dim _runPlanting As String
    Dim _runPlantingVariety As String

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal rejectAnalysisDatasource As DataTable,
                   ByVal sampleTestDatasource As DataTable, ByVal averageFruitCountDatasource As DataTable, ByVal packrunId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' mSysArgs has to be assigned before SetOrganiationDetails and LoadReportData run, since
        ' both read it.
        mSysArgs = sysargs

        ' Add any initialization after the InitializeComponent() call.
        _rejectAnalysiDatasource = rejectAnalysisDatasource
        _sampleTestDatasource = sampleTestDatasource
        _averageFruitCountDatasource = averageFruitCountDatasource
        _packrunId = packrunId
        With Registry.AppReg(sysargs)
            _companyLogo = .CompanyLogo
            _organisationName = .OrganisationName
        End With
        ' The logo and organisation name are read from the registry first, because
        ' SetOrganiationDetails places _companyLogo into the logo picture box.
        SetOrganiationDetails()
        LoadReportData()
    End Sub

    Private Sub LoadReportData()
        ' set criteria
        Dim args As New vw_RunPackoutReport.FilterArguments
        With args
            ' Only rows of this packrun are listed; when the registry flag is on, rows whose
            ' PalletId is -1 are also excluded.
            .PackrunId("=") = _packrunId
            If Registry.AppReg(mSysArgs).PalletisedProductOnlyForReporting Then
                .PalletId("<>") = -1
            End If
            ' Rows sorted by grade code
            Dim dt = New vw_RunPackoutReport(mSysArgs).ListAsDataTable(args)
            dt.DefaultView.Sort = vw_RunPackoutReport.FieldNames.GradeCode
            ' ToTable copies the view in sorted order, so row 0 is the row with the lowest grade
            ' code.
            dt = dt.DefaultView.ToTable()
            If dt.Rows.Count > 0 Then
                ' The header fields for the sample and fruit count subreports are taken from that
                ' first row only.
                _runSupplier = CStr(dt.Rows(0)("SupplierDescription"))
                _runPlanting = CStr(dt.Rows(0)("PlantingCode"))
                _runPlantingVariety = CStr(dt.Rows(0)("PlantingVarietyDescription"))
                Me.DataSource = dt
            Else
                ' With no rows the packout subreport in GroupHeader2 also receives Nothing as its
                ' data source.
                Me.DataSource = Nothing
            End If

        End With
    End Sub
    Private Sub SetOrganiationDetails()
        ReportHelper.SetOrganisationDetails(mSysArgs, Me)
        ReportHelper.SetPictureBoxImage(Me, XrPictureBoxLogo.Name, _companyLogo)
    End Sub


    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' Setting e.Cancel suppresses the whole group header, so no subreport is created for an
        ' empty table.
        If _rejectAnalysiDatasource Is Nothing OrElse _rejectAnalysiDatasource.Rows.Count = 0 Then
            e.Cancel = True
        Else
            Dim rptSub As New RejectAnalysisBrasaZaquashSub(mSysArgs, _packrunId) With {
                .DataSource = _rejectAnalysiDatasource
            }
            Me.XrSubreportRejectAnalysis.ReportSource = rptSub
        End If
    End Sub
    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint
        Dim rptSub As New RunPackoutReportBrasaZaquashSub(mSysArgs, _packrunId) With {
               .DataSource = Me.DataSource
           }
        Me.XrSubreportPackout.ReportSource = rptSub
    End Sub

    Private Sub GroupHeader3_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader3.BeforePrint
        If _sampleTestDatasource Is Nothing OrElse _sampleTestDatasource.Rows.Count = 0 Then
            e.Cancel = True
        Else
            Dim rptSub As New SamplesNumberBrasaZaquashSub(mSysArgs, _packrunId, _runSupplier, _runPlanting, _runPlantingVariety) With {
                .DataSource = _sampleTestDatasource
            }
            Me.XrSubreportSamplesNumber.ReportSource = rptSub
        End If
    End Sub
    Private Sub GroupHeader4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader4.BeforePrint
        If _averageFruitCountDatasource Is Nothing OrElse _averageFruitCountDatasource.Rows.Count = 0 Then
            e.Cancel = True
        Else

            Dim weightTable As New DataTable
            ' The column is added without a type, so it holds strings.
            weightTable.Columns.Add("Weight")
            ' Only rows whose SampleTestMethodDescription equals "Weight" are kept; if none match,
            ' an empty table is still passed on rather than cancelling the section.
            For Each row In (From testRow In _averageFruitCountDatasource.AsEnumerable Where testRow("SampleTestMethodDescription").Equals("Weight"))
                Dim newWeightRow As DataRow = weightTable.NewRow
                newWeightRow("Weight") = row.NzDec("ItemValue")
                weightTable.Rows.Add(newWeightRow)
            Next
            'max 150 tests
            If weightTable.Rows.Count > 150 Then
                weightTable = (From row In weightTable.AsEnumerable Take 150).CopyToDataTable()
            End If
            Dim rptSub As New AverageFruitCountBrasaZaquashSub(mSysArgs, _packrunId, _runSupplier, _runPlanting, _runPlantingVariety) With
            {
                .DataSource = weightTable
            }
            Me.XrSubreportAverageFruitCountReport.ReportSource = rptSub
        End If
    End Sub
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' The value is read from the current row of the main data source, and Convert.ToString
        ' turns Nothing or DBNull into an empty string.
        Dim ReportNotes As String = Convert.ToString(Me.GetCurrentColumnValue("PackoutReportComments"))
        Me.lblPackoutReportComments.Text = ReportNotes

    End Sub

End Class
