' Builds the rice presize packout report for one packrun as a DevExpress report. The constructor
' reads the company logo and organisation name from the application registry. It then loads two
' in-memory tables filtered by the packrun id: packed rows, which become the report's data source,
' and tipped rows. Each group header builds a subreport over one of these tables when it prints.
' The summary labels fill themselves in their BeforePrint handlers by summing the Bushels column
' and reading the start and end times of the first packed row.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers


Public Class RunPackoutReportRicePresize

#Region " Declarations "

   Private _sysArgs As ISystemArguments
   Private _packrunId As Int32
   ''' <summary>
   ''' Packed rows for the packrun. LoadReportData assigns this same table as the report's
   ''' DataSource, so DataSource and this field refer to one table.
   ''' </summary>
   Private _packoutReportDt As New DataTable
   Private _rejectAnalysisReport As New DataTable
   ''' <summary>
   ''' Tipped rows for the packrun, read only by the tipped subreport and the tipped-bushel and
   ''' gain/loss labels.
   ''' </summary>
   Private _tippedReportDt As New DataTable
   Private _sortPackoutReports As Boolean
   Private _companyLogo As Image
   Private _organisationName As String

#End Region

#Region " Constructors "

   Public Sub New(ByVal sysArgs As ISystemArguments,
                     ByVal packrunId As Int32,
                  rejectAnalysisReport As DataTable)
      MyBase.new()
      InitializeComponent()

      _sysArgs = sysArgs
      _packrunId = packrunId
      _rejectAnalysisReport = rejectAnalysisReport

      ' The logo must be stored here before SetOrganiationDetails runs, because that method only
      ' passes this field on to the picture box.
      With Registry.AppReg(_sysArgs)
         _companyLogo = .CompanyLogo
         _organisationName = .OrganisationName
      End With

      SetOrganiationDetails()

      ' Loading happens at construction, so both tables are in place before any BeforePrint
      ' handler below runs.
      LoadReportData()
   End Sub

#End Region

   Private Sub SetOrganiationDetails()
      With Registry.AppReg(_sysArgs)
      End With

      ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, _companyLogo)
   End Sub

   Private Sub LoadReportData()
      Dim filters As New FilterArguments
      Dim packoutFilters As New DorleZa.BusinessObjects.vw_RunPackoutReportRice.FilterArguments()
      Dim tippedfilters As New vw_RunPackoutReportRiceTipped.FilterArguments()
      Dim reportName As String = "vw_RunPackoutReportRice"

      tippedfilters.PackrunId("=") = _packrunId
      ' Packed rows are filtered through a generic parameter keyed by the view name, and tipped
      ' rows through the view's typed filter. Both select rows whose packrun id equals this
      ' report's packrun.
      filters.AddParameter(reportName, "PackrunId", DbType.Int32, _packrunId, "=")
      ' Get Report data
      _packoutReportDt = New vw_RunPackoutReportRice(_sysArgs).ListAsDataTable(filters)
      _tippedReportDt = New vw_RunPackoutReportRiceTipped(_sysArgs).ListAsDataTable(tippedfilters)
      Me.DataSource = _packoutReportDt
   End Sub

   Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint
      ' A new subreport is built each time this group header prints, and it is bound to the tipped
      ' table already loaded by LoadReportData.
      Dim report = New RunPackoutRicePresizeTippedSubReport(_sysArgs) With {.DataSource = _tippedReportDt, .DataMember = String.Empty}
      report.DataAdapter = Nothing ' must set DataSource and DataMember before setting DA to nothing
      XrSubTipped.ReportSource = report
   End Sub

   Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
      ' Same pattern as the tipped subreport, but bound to the packed table that is also this
      ' report's DataSource.
      Dim report = New RunPackoutRicePresizePackedSubReport(_sysArgs) With {.DataSource = _packoutReportDt}

      report.DataAdapter = Nothing
      report.DataMember = String.Empty
      XrSubPacked.ReportSource = report
   End Sub

   Private Sub lblTotalRunTime_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalRunTime.BeforePrint
      ' Times come from the first packed row only, so every row is expected to carry the run's
      ' start and end. An end equal to EmptyDateValue means no end is recorded, and the label
      ' stays blank.
      If _packoutReportDt IsNot Nothing And _packoutReportDt.Rows.Count > 0 Then
         Dim StartDateTime As Date = _packoutReportDt.Rows(0).Item("StartDateTime")
         Dim EndDateTime As Date = _packoutReportDt.Rows(0).Item("EndDateTime")
         If EndDateTime = Constants.EmptyDateValue Then
            lblTotalRunTime.Text = String.Empty
         Else
            Dim ts As TimeSpan = EndDateTime.Subtract(StartDateTime)
            ' Any part minute rounds up to the next whole minute, and hours are taken from the
            ' total minutes, so runs over a day stay in hours. For example, 26h 15m 30s prints "26h 16m".
            Dim totalMinutes As Int64 = (ts.Ticks + TimeSpan.TicksPerMinute - 1) \ TimeSpan.TicksPerMinute
            lblTotalRunTime.Text = String.Format("{0}h {1}m", totalMinutes \ 60, totalMinutes Mod 60)
         End If

      Else
         lblTotalRunTime.Text = String.Empty
      End If

   End Sub

   Private Sub lblBUTipped_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblBUTipped.BeforePrint

      If _tippedReportDt IsNot Nothing And _tippedReportDt.Rows.Count > 0 Then
         ' Total tipped bushels with one decimal place and group separators, so 1234.56 prints as
         ' 1,234.6.
         lblBUTipped.Text = Format(_tippedReportDt.AsEnumerable().Sum(Function(s) CDec(s("Bushels"))), "n1")
      Else
         lblBUTipped.Text = String.Empty
      End If
   End Sub

   Private Sub lblSpeed_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblSpeed.BeforePrint
      If _packoutReportDt IsNot Nothing And _packoutReportDt.Rows.Count > 0 Then
         Dim bushels As Decimal = _packoutReportDt.AsEnumerable().Sum(Function(s) CDec(s("Bushels")))
         Dim startDate As Date = _packoutReportDt.Rows(0).Item("StartDateTime")
         Dim endDate As Date = _packoutReportDt.Rows(0).Item("EndDateTime")
         Dim speed As Decimal

         If endDate = Constants.EmptyDateValue Then
            lblSpeed.Text = String.Empty
         Else
            Dim ts As TimeSpan = endDate.Subtract(startDate)
            ' CInt rounds the elapsed minutes to the nearest whole number, unlike the run-time
            ' label, which rounds up. For example, 1200 bushels over 90 minutes gives 1200 / 90 *
            ' 60 = 800.0 Bu/hr.
            speed = bushels / CInt(ts.TotalMinutes) * 60
            lblSpeed.Text = String.Format("{0} Bu/hr", Format(speed, "n1"))
         End If
      Else
         lblSpeed.Text = String.Empty
      End If
   End Sub

   Private Sub lblGainLoss_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblGainLoss.BeforePrint
      If _packoutReportDt IsNot Nothing And _packoutReportDt.Rows.Count > 0 _
         And _tippedReportDt IsNot Nothing And _tippedReportDt.Rows.Count > 0 Then

         Dim packedQty As Decimal = _packoutReportDt.AsEnumerable().Sum(Function(s) CDec(s("Bushels")))
         Dim tippedQty As Decimal = _tippedReportDt.AsEnumerable().Sum(Function(s) CDec(s("Bushels")))
         ' This is packed bushels as a percentage of tipped bushels, not a difference between
         ' them: 950 packed from 1000 tipped prints 95%.
         Dim diff As Decimal = packedQty / tippedQty * 100

         lblGainLoss.Text = String.Format("{0}%", Format(diff, "n0"))
      Else
         lblGainLoss.Text = String.Empty
      End If
   End Sub

   Private Sub lblTotalNetBU_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalNetBU.BeforePrint
      Dim totalCents As Decimal = 0
      Dim PackedBu As Decimal = 0
      Dim NetPerBu As Decimal = 0
      Dim totalBu As Decimal = 0

      Dim _groupedDt As DataTable = DataSource
      If _groupedDt IsNot Nothing AndAlso _groupedDt.Rows.Count > 0 Then

         ' Only rows for the variety on the current group row are used, so the label shows a
         ' per-variety figure.
         Dim _newSortedDt As DataTable = _groupedDt.AsEnumerable().Where(Function(w) w("VarietyCode") = GetCurrentColumnValue("VarietyCode")).CopyToDataTable

         ' Rows sharing the same grade, pack type, handling unit, brand, size and label type form
         ' one product line.
         For Each drGrouped In _newSortedDt.AsEnumerable().GroupBy(Function(g) New With {
                                                                       Key .Grade = g("GradeCode"),
                                                                       Key .PackType = g("PackTypeCode"),
                                                                       Key .HandlingUnit = g("HandlingUnitCode"),
                                                                       Key .ItemBrand = g("ItemBrandCode"),
                                                                       Key .ProductSize = g("ProductSizeCode"),
                                                                       Key .LabelType = g("LabelTypeDescription")
                                                                       })
            PackedBu = drGrouped.Sum(Function(g) CDec(g("Bushels")))
            ' NetBu is taken from the group's first row, so it is treated as constant within a
            ' product line.
            NetPerBu = CDec(drGrouped(0)("NetBu"))
            totalBu += PackedBu
            totalCents += (PackedBu * NetPerBu)
         Next
         ' This is the bushel-weighted average NetBu. Lines of 100 Bu at 12.0 and 300 Bu at 8.0
         ' give (1200 + 2400) / 400 = 9.0.
         lblTotalNetBU.Text = Format(totalCents / totalBu, "n1")
      Else
         lblTotalNetBU.Text = String.Empty
      End If
   End Sub

   Private Sub lblRunType_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblRunType.BeforePrint
      Dim runType As String = String.Empty
      Dim _printDt As DataTable = DataSource
      If _printDt IsNot Nothing AndAlso _printDt.Rows.Count > 0 Then
         runType = GetCurrentColumnValue("PackrunTypeDescription")
      End If

      ' The Normal run type prints as Tree Run, any other description prints unchanged, and an
      ' empty data source leaves the label blank.
      If runType = "Normal" Then
         lblRunType.Text = "Tree Run"
      Else
         lblRunType.Text = runType
      End If
   End Sub

   Private Sub lblStopTime_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblStopTime.BeforePrint
      Dim _printDt As DataTable = DataSource
      If _printDt IsNot Nothing AndAlso _printDt.Rows.Count > 0 Then
         ' This reads the packed table directly, which is the same table as DataSource, so the row
         ' check above covers it.
         Dim stopDate As Date = _packoutReportDt.Rows(0).Item("EndDateTime")
         If stopDate = Constants.EmptyDateValue Then
            lblStopTime.Text = String.Empty
         Else
            ' The stop time is formatted in the current culture's short time format.
            lblStopTime.Text = stopDate.ToShortTimeString
         End If

      Else
         lblStopTime.Text = String.Empty
      End If

   End Sub

   Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
      ' The current row's start date is formatted with the current UI culture's short date
      ' pattern, so it follows the user's locale.
      Me.XrTableCell4.Text = Format(GetCurrentColumnValue("StartDateTime"), Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern)
   End Sub

End Class
