' Builds the year-to-date packout summary sub-report from batch summary rows. The constructor
' fetches those rows into _ytdData and binds them as the report's data source. LoadYTDSummary then
' combines them with per-packrun tipped, pallet and weigh-station figures to fill the YTD total
' cells. Per-row BeforePrint handlers work out each grade's share of packed weight and blank the
' units cells on waste rows. CalculateTces is shared by the marketable and reject totals.
' InitializeComponent must run before the saved label colours are read.
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.PackrunSummary.FilterArguments
Imports DorleZa.BusinessObjects.Pallet.FilterArguments
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class PackrunSummaryYTDSub
    Inherits DevExpress.XtraReports.UI.XtraReport

    Dim _reportTitle As String = ""
    ''' <summary>
    ''' Hold the designer colours of the units cells, captured in the constructor, so a row can
    ''' restore them after a waste row has set them to white.
    ''' </summary>
    Dim _unitsForeColor As Color
    Dim _ytdUnitsForeColor As Color

    Friend WithEvents lblSummaryPercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdTotalTrays As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdClass2Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdClass1Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdRejectTCEs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdRejectKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdRejectPercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdTotalMarketableUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdTotalMarketableTces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdTotalMarketableKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents blYtdTotalMarketablePercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdAvgKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdKgsReceived As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdBinsReceived As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblYTDTotalWeightKgs As DevExpress.XtraReports.UI.XRTableCell


    ''' <summary>
    ''' Fills the YTD total cells. A bin count and received kilograms are built per packrun, and
    ''' every average, class figure and tray figure below is divided by that bin count.
    ''' </summary>
    Private Sub LoadYTDSummary()

        Dim objPackrun As New Packrun
        Dim packedKg, totalKgPacked As Decimal
        Dim palletArgs As New Pallet.FilterArguments
        Dim dt As DataTable
        Dim PalletNoCount As Decimal
        Dim PalletWt As Decimal
        Dim PalletNoCountTotal As Decimal
        Dim PalletWeight As Decimal

        ' Each packrun is opened once per group. The same Packrun and filter objects are reused,
        ' so each iteration overwrites the previous packrun's values.
        For Each group In _ytdData.AsEnumerable.GroupBy(Function(g) g("PackrunId"))
            objPackrun.OpenRecord(group.Key)

            'Get Packed Data from TIPS
            packedKg = objPackrun.TippedQuantity

            'Get Packed from Weigh Stations
            totalKgPacked = objPackrun.Inweight

            ' The "=" filter is replaced on every pass, so each fetch returns only the current
            ' packrun's tipped pallets.
            palletArgs.TippedPackrunId("=") = group.Key
            dt = (New Pallet(mSysArgs)).FetchTippedPalletDisplay(palletArgs)
            'Pallets Unit from TIPS
            PalletNoCount = dt.AsEnumerable.Select(Function(s) s("Pallet Number")).Distinct.Count
            'Pallets with kgs from weigh stations
            PalletWt = dt.AsEnumerable.Sum(Function(s) s.NzDec("NetWeight"))

            ' A packrun with no tipped pallets adds its TippedQuantity, and one with no pallet
            ' weight adds its Inweight. For example, runs with 12 pallets and 0 pallets
            ' (TippedQuantity 8) total 20.
            If PalletNoCount > 0 Then
                PalletNoCountTotal += PalletNoCount
            Else
                PalletNoCountTotal += packedKg
            End If
            If PalletWt > 0 Then
                PalletWeight += PalletWt
            Else
                PalletWeight += totalKgPacked
            End If
        Next
        ' After the loop these variables still hold the last packrun's figures, and the totals
        ' replace them only when positive. With no rows at all, both stay 0.
        If PalletNoCountTotal > 0 Then
            packedKg = PalletNoCountTotal
        End If
        If PalletWeight > 0 Then
            totalKgPacked = PalletWeight
        End If

        ' When this registry flag is set, received kilograms come from the summed PackedWeight of
        ' all rows, replacing the pallet and weigh-station total.
        If BusinessObjects.Registry.AppReg(mSysArgs).TippedWeightFromPackedWeight Then
            totalKgPacked = _ytdData.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
        End If

        lblYtdBinsReceived.Text = Format(packedKg, "#,0.00")
        lblYtdKgsReceived.Text = Format(totalKgPacked, "#,0.00")

        ' The guard avoids dividing by zero bins. For example, 24,000 kg over 60 bins shows
        ' 400.00.
        If packedKg > 0 Then
            lblYtdAvgKgs.Text = Format(totalKgPacked / packedKg, "#,0.00")
        Else
            lblYtdAvgKgs.Text = 0
        End If

        ' Rows whose isWaste is False count as marketable, and those whose isWaste is True count
        ' as reject. The two sets are summed separately.
        Dim packedRows As EnumerableRowCollection(Of DataRow) = _ytdData.AsEnumerable.Where(Function(x) x("isWaste") = False)
        Dim units As Decimal = packedRows.Sum(Function(x) x.NzDec("PackedQuantity"))
        Dim bin As Decimal = packedRows.Sum(Function(x) x.NzDec("PackedWeight"))
        Dim rowTces As Decimal = CalculateTces(packedRows)

        lblYtdTotalMarketableUnits.Text = Format(units, "#,0.00")
        lblYtdTotalMarketableKgs.Text = Format(bin, "#,0.00")
        lblYtdTotalMarketableTces.Text = Format(rowTces, "#,0.00")

        Dim wasteRows As EnumerableRowCollection(Of DataRow) = _ytdData.AsEnumerable.Where(Function(x) x("isWaste") = True)
        Dim rejectKgs As Decimal = wasteRows.Sum(Function(x) x.NzDec("PackedWeight"))

        Dim rejectTces As Decimal = CalculateTces(wasteRows)

        ' Without a positive reject tray weight, the comment cell keeps its designer text.
        If _rejectTrays > 0 Then
            lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"
        End If

        lblYtdRejectKgs.Text = Format(rejectKgs, "#,0.00")
        lblYtdRejectTCEs.Text = Format(rejectTces, "#,0.00")


        ' This total covers both marketable and waste rows, unlike the split sums above.
        Dim totalPackedKgs As Decimal = _ytdData.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))

        lblYTDTotalWeightKgs.Text = Format(totalPackedKgs, "#,0.00")

        Dim class1Rows As EnumerableRowCollection(Of DataRow) = _ytdData.AsEnumerable.Where(Function(x) x("Tag") = "1")

        ' Class 1 TCEs per bin use one decimal place. For example, 900 TCEs over 60 bins shows
        ' 15.0. Zero bins or no tagged rows show 0.
        If class1Rows.Count > 0 AndAlso packedKg > 0 Then
            lblYtdClass1Tces.Text = Format(class1Rows.Sum(Function(y) y.NzDec("TCEs")) / packedKg, "#0.0")
        Else
            lblYtdClass1Tces.Text = 0
        End If

        Dim class2Rows As EnumerableRowCollection(Of DataRow) = _ytdData.AsEnumerable.Where(Function(x) x("Tag") = "2")

        If class2Rows.Count > 0 AndAlso packedKg > 0 Then
            lblYtdClass2Tces.Text = Format(class2Rows.Sum(Function(y) y.NzDec("TCEs")) / packedKg, "#0.0")
        Else
            lblYtdClass2Tces.Text = 0
        End If

        If packedKg > 0 Then
            lblYtdTotalTrays.Text = Format(rowTces / (packedKg), "#,0.00")
        Else
            lblYtdTotalTrays.Text = 0
        End If

        ' Percentages are shares of marketable plus reject weight. For example, 9,000 kg and 1,000
        ' kg give 90.00 and 10.00.
        Dim ytdTotal As Decimal = bin + rejectKgs

        If ytdTotal > 0 Then

            blYtdTotalMarketablePercentage.Text = Format(bin / ytdTotal * 100, "0.00")
            lblYtdRejectPercentage.Text = Format(rejectKgs / ytdTotal * 100, "0.00")
        Else
            blYtdTotalMarketablePercentage.Text = 0
            lblYtdRejectPercentage.Text = 0
        End If

    End Sub


    ''' <summary>
    ''' Runs for each printed row and divides that row's grade weight by the weight of all rows in
    ''' the selected packruns.
    ''' </summary>
    Private Sub lblSummaryPercentage_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblSummaryPercentage.BeforePrint
        Dim groupRows As EnumerableRowCollection(Of DataRow)

        'Get Grouped Rows which Match the current Tag
        groupRows = CType(Me.DataSource, DataTable).AsEnumerable.Where(Function(w) (w("GradeCode") = GetCurrentColumnValue("GradeCode") AndAlso _packrunIds.Contains(w("PackrunId"))))

        Dim totalClassA As Decimal = groupRows.Sum(Function(s) s.NzDec("PackedWeight"))

        ' The denominator keeps the packrun filter but drops the grade filter, so the grade shares
        ' of one packrun selection add up to 100.
        groupRows = CType(Me.DataSource, DataTable).AsEnumerable.Where(Function(w) _packrunIds.Contains(w("PackrunId")))

        Dim totalAll As Decimal = groupRows.Sum(Function(s) s.NzDec("PackedWeight"))

        If totalAll > 0 Then
            lblSummaryPercentage.Text = Format((totalClassA / totalAll) * 100, "0.00")
        Else
            lblSummaryPercentage.Text = 0
        End If

    End Sub


    ''' <summary>
    ''' InitializeComponent must come first because the label colours are read from the designed
    ''' cells. _packrunIds and mSysArgs are set before the data load, which uses both.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal reportMode As CombinedPackoutReportFactory.ReportMode, packrunIds As List(Of Int32), batchCodes As List(Of String), ytdStartDate As DateTime)

        ' This call is required by the designer.
        InitializeComponent()
        _unitsForeColor = lblUnits.ForeColor
        _ytdUnitsForeColor = lblYtdUnits.ForeColor
        _packrunIds = packrunIds
        mSysArgs = sysArgs
        LoadCombinedPackoutReportData(packrunIds, batchCodes, reportMode, ytdStartDate)

    End Sub

    ''' <summary>
    ''' Only Final mode asks the fetch to include provisional data. Every other mode passes False.
    ''' </summary>
    Private Sub LoadCombinedPackoutReportData(packrunIds As List(Of Int32), batchCodes As List(Of String), reportMode As CombinedPackoutReportFactory.ReportMode, ytdStartDate As DateTime)


        Dim showProvisional As Boolean = False
        If reportMode = CombinedPackoutReportFactory.ReportMode.Final Then
            showProvisional = True
        End If

        Me._ytdData = (New vw_RunPackoutSummaryReport(mSysArgs)).
                FetchBatchSummaryData(batchCodes, showProvisional, ytdStartDate)

        Me._ytdData.AsEnumerable.Where(Function(row) _packrunIds.Contains(row.NzInt("PackrunId"))).CopyToDataTable()

        ' The data source is the whole fetched table, so the BeforePrint handlers read their rows
        ' from the same table that LoadYTDSummary totals.
        Me.DataSource = Me._ytdData

    End Sub

    ''' <summary>
    ''' Returns the same table the report is bound to, not a copy.
    ''' </summary>
    Public ReadOnly Property YearToDateData As DataTable
        Get
            Return _ytdData
        End Get
    End Property

    ''' <summary>
    ''' Both cells share one handler. The saved colours are restored on non-waste rows because the
    ''' same cell objects print every row, so white would otherwise persist.
    ''' </summary>
    Private Sub XrTableCell14_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblUnits.BeforePrint, lblYtdUnits.BeforePrint
        If GetCurrentColumnValue("IsWaste") Then
            lblUnits.ForeColor = Color.White
            lblYtdUnits.ForeColor = Color.White
        Else
            lblUnits.ForeColor = _unitsForeColor
            lblYtdUnits.ForeColor = _ytdUnitsForeColor
        End If
    End Sub


    Private Sub XrTableCell15_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTces.BeforePrint
    End Sub

    ''' <summary>
    ''' Returns the weight of the first product with a waste grade among the current packrun's
    ''' summary rows. Products that fail to open are skipped, and 0 is returned when no waste
    ''' product is found.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal

        Dim productWt As Decimal

        Dim fa As New PackrunSummary.FilterArguments
        fa.PackrunId("=") = GetCurrentColumnValue("PackrunId")

        Dim dt As DataTable = New PackrunSummary(mSysArgs).FetchList(fa)

        For Each row As DataRow In dt.Rows
            Dim wasteProduct As New Product(mSysArgs)
            If wasteProduct.OpenRecord(row("ProductId")).Result = IMethodResult.MethodResultStatus.Success Then
                If wasteProduct.Grade.IsWaste Then
                    productWt = wasteProduct.Weight
                    Exit For
                End If
            End If
        Next
        Return productWt
    End Function

    ''' <summary>
    ''' Adds up tray equivalents, splitting rows by FillByWeight. Fill-by-weight rows are converted
    ''' from kilograms, so 1,200 kg at a 4 kg product weight gives 300 trays. Other rows use their
    ''' ProductTCEs. Each packrun's weight is divided by that packrun's own product weight. A zero
    ''' product weight makes the Decimal division throw.
    ''' </summary>
    Private Function CalculateTces(groupRows As EnumerableRowCollection(Of DataRow)) As Decimal
        Dim tces As Decimal
        Dim Packrunid As Integer = GetCurrentColumnValue("PackrunId")
        ' Rows fall into at most two groups, split by FillByWeight, and the group's first row
        ' decides which branch applies.
        For Each g2 In groupRows.GroupBy(Function(x) CBool(x("FillByWeight")))
            Dim g2Table = g2.CopyToDataTable
            If g2(0)("FillByWeight") Then
                tces += ReportHelper.WeightFilledTces(mSysArgs, g2)
            Else
                tces += g2.Sum(Function(x) x.NzDec("ProductTCEs"))
            End If
        Next
        Return tces
    End Function
End Class
