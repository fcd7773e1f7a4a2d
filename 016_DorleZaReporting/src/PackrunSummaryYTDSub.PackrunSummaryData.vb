' Builds the year-to-date packrun summary block of a DevExpress sub-report from the bound
' DataTable, the per-packrun records and their tipped pallets. LoadPackrunSummaryData keeps only
' the DataSource rows whose PackrunId is in _packrunIds, then opens each Packrun to total bins and
' received kilos, using tipped pallet counts and net weights where they exist. Those received
' totals drive the per-bin figures, while the marketable, reject and class figures come from the
' kept rows, split on isWaste and Tag. Every result is written as formatted text into the cells
' declared here, so DataSource and _packrunIds must be set before the method runs.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class PackrunSummaryYTDSub
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Designer-bound cells and a label whose Text is filled only by LoadPackrunSummaryData; the
    ''' method never sets lblClass1 or lblClass2 when their class has no rows.
    ''' </summary>
    Friend WithEvents lblTotalTrays As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass2Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass1Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRejectTCEs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRejectKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRejectPercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalMarketableUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalMarketableTces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalMarketableKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalMarketablePercentage As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAvgKgsPerBin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalKgsReceived As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsReceivedUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotalWeightKgs As DevExpress.XtraReports.UI.XRTableCell

    Private Sub LoadPackrunSummaryData()
        ' DataSource must be a DataTable, and CopyToDataTable throws if no row matches any id in
        ' _packrunIds.
        Dim packrunsDt = CType(DataSource, DataTable).AsEnumerable.Where(Function(row) _packrunIds.Contains(row.NzInt("PackrunId"))).CopyToDataTable

        Dim _packrun As Packrun
        Dim totalBins As Decimal = 0
        Dim totalkilosReceived As Decimal = 0
        Dim totalPallets As Decimal = 0
        Dim totalKilos As Decimal = 0
        Dim earliestYtdDate As Date = EmptyDateValue


        ' Each id reopens a full Packrun record and fetches its tipped pallets, so the cost grows
        ' with the number of packruns.
        For Each _packrunId In _packrunIds
            _packrun = New Packrun(mSysArgs)
            _packrun.OpenRecord(_packrunId)
            totalBins += CDec(_packrun.TippedQuantity)
            totalkilosReceived += _packrun.Inweight

            ' The stored date is replaced whenever a packrun starts later than it, so after the
            ' loop it holds the latest StartDateTime among the runs.
            If earliestYtdDate = EmptyDateValue OrElse earliestYtdDate < _packrun.StartDateTime Then
                earliestYtdDate = _packrun.StartDateTime
            End If

            Dim palletsFilter As New Pallet.FilterArguments
            palletsFilter.TippedPackrunId("=") = CInt(_packrun.ID)
            Dim palletsDt = New Pallet(mSysArgs).FetchTippedPalletDisplay(palletsFilter, False)
            ' Pallets are counted by distinct Pallet Number, so a pallet appearing on several
            ' display rows counts once.
            Dim runPallets As Decimal = palletsDt.AsEnumerable.Select(Function(s) s.Item("Pallet Number")).Distinct.Count
            Dim runKilos As Decimal = palletsDt.AsEnumerable.Sum(Function(s) s.NzDec("NetWeight"))
            ' A packrun without tipped pallets adds its own tipped quantity and in-weight instead.
            totalPallets += If(runPallets > 0, runPallets, _packrun.TippedQuantity)
            totalKilos += If(runKilos > 0, runKilos, _packrun.Inweight)
        Next

        lblYtdComment.Text = String.Format("YTD includes data for product packed prior to {0}", earliestYtdDate.ToShortDateString)

        ' If pallets or kilos were found on the tipped pallets
        ' then use them for the summary totals.
        ' This situation could happen when a scan grade on the pallet has been changed from one grade to another after the originally tipped grade
        If totalPallets > 0 Then
            ' When tipped pallets are found, each packrun's distinct pallet count replaces its
            ' tipped quantity in the bin count.
            totalBins = totalPallets
        End If
        If totalKilos > 0 Then
            totalkilosReceived = totalKilos
        End If

        ' If the Registry is set to calculate Tipped Weight from PackedWeight then use PackedWeight, not the packrun.inweight
        If Registry.AppReg(mSysArgs).TippedWeightFromPackedWeight Then
            ' When this setting is on, the received weight is the PackedWeight of every kept row,
            ' waste rows included, and the pallet and in-weight totals are discarded.
            totalkilosReceived = packrunsDt.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
        End If

        If totalBins > 0 Then
            lblBinsReceivedUnits.Text = Format(totalBins, "#,0.00")
            lblTotalKgsReceived.Text = Format(totalkilosReceived, "#,0.00")
            ' For example, 12,000 kg received over 30 bins shows 400.00.
            lblAvgKgsPerBin.Text = Format(totalkilosReceived / totalBins, ",0.00")
        Else
            ' lblTotalKgsReceived is left unchanged when there are no bins.
            lblBinsReceivedUnits.Text = CStr(0)
            lblAvgKgsPerBin.Text = CStr(0)
        End If

        'MARKETABLE SUMMARY AND REJECT SUMMARY
        Dim marketableProductDt = packrunsDt.AsEnumerable.Where(Function(x) x("isWaste") = False)
        Dim marketableBoxes = marketableProductDt.Sum(Function(x) x.NzDec("PackedQuantity"))
        Dim marketableKgs = marketableProductDt.Sum(Function(x) x.NzDec("PackedWeight"))
        Dim marketableTces = CalculateTces(marketableProductDt)

        lblTotalMarketableUnits.Text = Format(marketableBoxes, "#,0.00")
        lblTotalMarketableKgs.Text = Format(marketableKgs, "#,0.00")
        lblTotalMarketableTces.Text = Format(marketableTces, "#,0.00")

        Dim wasteRejectsDt = packrunsDt.AsEnumerable.Where(Function(x) x("isWaste") = True)

        Dim rejectKgs = wasteRejectsDt.Sum(Function(x) x.NzDec("PackedWeight"))

        Dim rejectTces = CalculateTces(wasteRejectsDt)


        lblRejectKgs.Text = Format(rejectKgs, "#,0.00")
        lblRejectTCEs.Text = Format(rejectTces, "#,0.00")

        ' Sums PackedWeight over every kept row, whatever its isWaste value.
        Dim totalWeight As Decimal = packrunsDt.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
        lblTotalWeightKgs.Text = Format(totalWeight, "#,0.00")
        ' Class 1 rows are those whose Tag reads "1"; class 2 uses "2" the same way.
        Dim Class1DT = packrunsDt.AsEnumerable.Where(Function(x) CStr(x("Tag")) = "1")


        'DIFFERENT CLASSES
        If Class1DT.Count > 0 AndAlso totalBins > 0 Then
            ' The caption takes the GradeDescription of the first class 1 row only, even when the
            ' rows carry several grades.
            lblClass1.Text = String.Format("{0} Trays per Bin ", Class1DT.AsEnumerable.Select(Function(s) s.Item("GradeDescription")).First)
            ' Each row's TCEs are summed as decimals. For example, 90 TCEs
            ' over 30 bins shows 3.0.
            lblClass1Tces.Text = Format(Class1DT.Sum(Function(y) y.NzDec("TCEs")) / totalBins, "#0.0")
        Else
            lblClass1Tces.Text = CStr(0)
        End If

        Dim Class2DT = packrunsDt.AsEnumerable.Where(Function(x) CStr(x("Tag")) = "2")

        If Class2DT.Count > 0 AndAlso totalBins > 0 Then
            lblClass2.Text = String.Format("{0} Trays per Bin ", Class2DT.AsEnumerable.Select(Function(s) s.Item("GradeDescription")).First)
            lblClass2Tces.Text = Format(Class2DT.Sum(Function(y) y.NzDec("TCEs")) / totalBins, "#0.0")
        Else
            lblClass2Tces.Text = CStr(0)
        End If

        If totalBins > 0 Then
            ' Marketable TCEs per bin, for example 120 TCEs over 40 bins shows 3.00.
            lblTotalTrays.Text = Format(marketableTces / totalBins, "#,0.00")
        Else
            lblTotalTrays.Text = CStr(0)
        End If

        Dim GrandTotalWeight As Decimal = marketableKgs + rejectKgs

        ' Percentages use marketable plus reject weight as the base, so 900 kg marketable and 100
        ' kg reject show 90.00 and 10.00; a zero base shows 0 for both.
        If GrandTotalWeight > 0 Then
            lblTotalMarketablePercentage.Text = Format((marketableKgs / GrandTotalWeight * 100), "0.00")
            lblRejectPercentage.Text = Format((rejectKgs / GrandTotalWeight * 100), "0.00")

        Else
            lblTotalMarketablePercentage.Text = CStr(0)
            lblRejectPercentage.Text = CStr(0)
        End If

    End Sub

End Class
