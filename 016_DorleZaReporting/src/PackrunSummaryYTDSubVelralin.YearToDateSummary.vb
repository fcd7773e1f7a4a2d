' Builds the year-to-date figures for a packout summary report. The constructor loads batch
' summary rows into _ytdData and binds only the rows for the requested packruns as the report's
' data source. The full table stays available through YearToDateData. LoadYTDSummary reads
' _ytdData, so it depends on the constructor having filled it. It totals bins and weight received
' per packrun, then fills the YTD labels with average weight and per-class trays per bin.
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Partial Public Class PackrunSummaryYTDSubVelralin
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents lblYtdTotalTrays As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdClass2Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdClass1Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdAvgKgs As DevExpress.XtraReports.UI.XRTableCell

#Region " Report Loading "

    ''' <summary>
    ''' Each packrun prefers its tipped pallet count and net weight, and falls back to its own
    ''' TippedQuantity and Inweight when those come to zero. For example, if packrun A has 12
    ''' distinct pallets and packrun B has none but a TippedQuantity of 8, the total is 20 bins.
    ''' </summary>
    Private Sub LoadYTDSummary()
        Dim packrun As New BusinessObjects.Packrun
        Dim binsReceived As Decimal = 0
        Dim KgsReceived As Decimal = 0

        Dim filters As New BusinessObjects.Pallet.FilterArguments
        Dim ytdPalletsDT As DataTable
        Dim tippedBinsOut As Decimal = 0
        Dim tippedWeightOut As Decimal = 0
        Dim totalTippedBinsOut As Decimal = 0
        Dim totalTippedWeightOut As Decimal = 0
        ' Grouping by PackrunId means each packrun is opened and its pallets fetched once, however
        ' many summary rows it has.
        For Each packrunGroup In _ytdData.AsEnumerable().GroupBy(Function(row) row("PackrunId"))
            packrun.OpenRecord(CInt(packrunGroup.Key))
            binsReceived = packrun.TippedQuantity
            KgsReceived = packrun.Inweight
            ' The same filters object is reused, and this key is overwritten on each pass so the
            ' fetch covers only the current packrun.
            filters.TippedPackrunId("=") = CInt(packrunGroup.Key)
            ytdPalletsDT = New Pallet(mSysArgs).FetchTippedPalletDisplay(filters, False)
            ' Pallet numbers are made distinct so a pallet spread over several rows counts as one
            ' bin.
            tippedBinsOut = (From s In ytdPalletsDT Select s("Pallet Number") Distinct).Count
            tippedWeightOut = (From s In ytdPalletsDT Select s.NzDec("NetWeight")).Sum
            If tippedBinsOut > 0 Then
                totalTippedBinsOut += tippedBinsOut
            Else
                totalTippedBinsOut += binsReceived
            End If
            If tippedWeightOut > 0 Then
                totalTippedWeightOut += tippedWeightOut
            Else
                totalTippedWeightOut += KgsReceived
            End If
        Next
        ' After the loop, positive totals replace the per-packrun values still held in
        ' binsReceived and KgsReceived.
        If totalTippedBinsOut > 0 Then
            binsReceived = totalTippedBinsOut
        End If
        If totalTippedWeightOut > 0 Then
            KgsReceived = totalTippedWeightOut
        End If
        ' With this setting on, weight received becomes the packed weight summed over every YTD
        ' row, waste rows included.
        If Registry.AppReg(mSysArgs).TippedWeightFromPackedWeight Then
            KgsReceived = (From row In _ytdData Select row.NzDec("PackedWeight")).Sum
        End If

        ' Under the "#,#" format a zero value prints as an empty string.
        lblYtdBinsReceived.Text = Format(binsReceived, "#,#")
        lblYtdKgsReceived.Text = Format(KgsReceived, "#,#")
        If binsReceived > 0 Then
            lblYtdAvgKgs.Text = Format(KgsReceived / binsReceived, "#,#")
        Else
            lblYtdAvgKgs.Text = 0
        End If

        ' TotalTce excludes waste rows, so the total trays figure counts only non-waste output.
        Dim NonWasteTotalKgsPacked = Aggregate x In _ytdData Where x("isWaste") = False Into Sum(x.NzDec("PackedWeight"))
        Dim TotalTce = Aggregate x In _ytdData Where x("isWaste") = False Into Sum(x.NzDec("TCEs"))
        Dim WasteTotalKgsPacked = Aggregate x In _ytdData Where x("isWaste") = True Into Sum(x.NzDec("PackedWeight"))

        ' ReportingCode is compared as text, and the deferred query runs again for each Count and
        ' Sum.
        Dim class1Data = From x In _ytdData Where CStr(x("ReportingCode")) = "1"

        If class1Data.Count > 0 AndAlso binsReceived > 0 Then
            ' Trays per bin is class TCEs over bins received. For example, 450 TCEs over 30 bins
            ' gives 15.0.
            lblYtdClass1Tces.Text = Format((class1Data.Select(Function(y) y.NzDec("TCEs")).Sum / binsReceived), "#0.0")
            ' The summary cell shows total ProductTCEs, not a per-bin figure.
            lblYtdSummaryClass1Tces.Text = Format(class1Data.Select(Function(y) y.NzDec("ProductTCEs")).Sum, "#,0.0")
            lblYtdSummaryClass1AvgSize.Text = Format(calculateAverageSize(class1Data.CopyToDataTable), "#0.0")
        Else
            lblYtdClass1Tces.Text = 0
            lblYtdSummaryClass1Tces.Text = 0
            lblYtdSummaryClass1AvgSize.Text = 0
        End If

        Dim class2Data = From x In _ytdData Where CStr(x("ReportingCode")) = "2"
        If class2Data.Count > 0 AndAlso binsReceived > 0 Then
            lblYtdClass2Tces.Text = Format((class2Data.Select(Function(y) y.NzDec("TCEs")).Sum / binsReceived), "#0.0")
        Else
            lblYtdClass2Tces.Text = 0
        End If

        Dim class3Data = From x In _ytdData Where CStr(x("ReportingCode")) = "3"
        If class3Data.Count > 0 AndAlso binsReceived > 0 Then
            lblYtdClass3Tces.Text = Format((class3Data.Select(Function(y) y.NzDec("TCEs")).Sum / binsReceived), "#0.0")
        Else
            lblYtdClass3Tces.Text = 0
        End If

        If binsReceived > 0 Then
            ' For example, 900 non-waste TCEs over 60 bins gives 15.0, and this need not equal the
            ' sum of the class figures.
            lblYtdTotalTrays.Text = Format(TotalTce / binsReceived, "#0.0")
        Else
            lblYtdTotalTrays.Text = 0
        End If
    End Sub

#End Region

#Region " Constructor"


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, reportMode As CombinedPackoutReportFactory.ReportMode, ByVal packrunIds As List(Of Integer), batchCodes As List(Of String), ytdStartDate As Date)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mSysArgs = sysArgs
        ' The data loads after InitializeComponent, so the bound controls already exist.
        LoadCombinedPackoutReportData(packrunIds, batchCodes, reportMode, ytdStartDate)
    End Sub

    Private Sub LoadCombinedPackoutReportData(ByVal packrunIds As List(Of Integer), batchCodes As List(Of String), ByVal reportMode As CombinedPackoutReportFactory.ReportMode, ytdStartDate As Date)
        Dim viewPackrunSummary As New BusinessObjects.vw_RunPackoutSummaryReport(mSysArgs, Nothing)
        Dim isFinal = False

        ' Only Final mode asks for final data; every other mode passes False.
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            isFinal = True
        End If
        _ytdData = viewPackrunSummary.FetchBatchSummaryData(batchCodes, isFinal, ytdStartDate)
        ' CopyToDataTable throws when no row matches packrunIds.
        Dim filteredSummaryData = _ytdData.AsEnumerable.Where(Function(row) packrunIds.Contains(row.NzInt("PackrunId"))).CopyToDataTable
        DataSource = filteredSummaryData
    End Sub

    Public ReadOnly Property YearToDateData As DataTable
        Get
            ' The table returned is unfiltered and holds rows from every fetched batch, not just
            ' the requested packruns.
            Return _ytdData
        End Get
    End Property

#End Region

End Class
