' Fills the packout report's labels and subreports at print time from the current data row, the
' report's DataTable source and records opened through the business objects. One group footer
' totals packed weight, percentage and tray equivalents for the rows that share the current
' Marketable flag. A later group footer attaches the size-distribution, year-to-date summary and
' reject-analysis subreports, each bound directly to an in-memory table. The page header reloads
' the supplier name and address on every page, preferring values on the packout row over the
' supplier's entity record. Several handlers take the first entry of _packrunIds, so it must hold
' at least one id before printing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Reporting

Partial Public Class RunPackoutReportDalvaTroIxrolio
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Row-level cells whose text the BeforePrint handlers below overwrite; WithEvents lets
    ''' XrTableCell13 hook its handler.
    ''' </summary>
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalTCEMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Builds the marketable or reject total line for the current group, using the whole DataSource
    ''' rather than only the group's rows, so the sums cover every row with the same Marketable
    ''' flag.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim marketable = CBool(GetCurrentColumnValue("Marketable"))
        Dim packoutWeight = CDec(GetCurrentColumnValue("TotalPackedWeight"))

        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")
        Dim percent As Decimal = 0

        ' Rows are compared by their Marketable value, so all marketable rows fall together, and
        ' so do all reject rows.
        Dim marketableData = From row As DataRow In CType(DataSource, DataTable)
                             Where row("Marketable") = marketable

        ' With no matching rows the footer is cancelled, but the kg and tray totals below are
        ' still worked out and written to their labels.
        If marketableData.Count > 0 Then
            Dim marketableWeight = marketableData.CopyToDataTable.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))

            If marketableWeight <> 0 Then
                If packoutWeight = 0 Then
                    percent = 0.0
                ElseIf packoutWeight <> 0 Then
                    ' Example: 750 kg marketable out of 1,000 kg packed gives 0.75, shown as
                    ' "75.00%"; a zero packed weight leaves the percentage at 0.
                    percent = marketableWeight / packoutWeight
                Else
                    percent = 0.0
                End If
            End If

            lblMarketablePercent.Text = String.Format("{0:0.00%}", percent)
        Else
            e.Cancel = True
        End If

        Dim productTces As Decimal = 0
        Dim productKgs As Decimal = 0

        Dim tempPackingUnitKg As Decimal = 0

        ' Marketable totals come from precomputed class fields; reject totals are built here from
        ' the filtered rows.
        If marketable Then
            productKgs = _totalMarketableKgs
            productTces = _totalMarketableTces
        Else
            ' Rejects are split by FillByWeight because fill-by-weight products carry no usable
            ' TCE count and must be converted from weight.
            For Each grp In marketableData.GroupBy(Function(x) CBool(x("FillByWeight")))
                Dim productWeight = grp.Sum(Function(x) x.NzDec("PackedWeight"))

                If CBool(grp(0)("FillByWeight")) Then
                    ' The per-unit weight is looked up for the current packrun, and the group's
                    ' weight is divided by it: 300 kg at 15 kg per unit adds 20 TCEs.
                    tempPackingUnitKg = ReportHelper.GetDalvatroPackoutProductWeight(Me._sysArgs, CType(GetCurrentColumnValue("PackrunId"), Integer))
                    productTces += (productWeight / tempPackingUnitKg)
                Else
                    productTces += grp.Sum(Function(x) x.NzDec("ProductTCEs"))
                End If

                productKgs += productWeight
            Next
        End If

        ' "#,0.00" adds group separators and two decimals, e.g. 1234.5 becomes "1,234.50".
        lbllblTotalKGMarketable.Text = Format(productKgs, "#,0.00")
        lblTotalTCEMarketable.Text = Format(productTces, "#,0.00")
    End Sub

    Private Sub LoadSummaryData()
        ' The summary subreport is built for the first packrun only, even when several packrun ids
        ' are present.
        Dim summaryReport = New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First())

        summaryReport.DataSource = _ytdData
        ' An empty DataMember and no adapter make the subreport read _ytdData itself as its row
        ' source.
        summaryReport.DataMember = ""
        summaryReport.DataAdapter = Nothing

        XrSubSummaryYTD.ReportSource = summaryReport
    End Sub


    Private Sub lblPickDate_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles lblPickDate.BeforePrint
        lblPickDate.Text = CDate(GetCurrentColumnValue("HarvestDate")).ToShortDateString
    End Sub


    Private Sub lblPackDate_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles lblPackDate.BeforePrint
        lblPackDate.Text = CDate(GetCurrentColumnValue("StartDateTime")).ToShortDateString
    End Sub


    Private Sub RunPackoutReportDalvaTroIxrolio_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint
        Dim currentPackrun = New Packrun(_sysArgs)

        ' The bin count defaults to the packrun's tipped quantity.
        currentPackrun.OpenRecord(_packrunIds.First)

        'Code Added to calculate the total no of bins
        Dim totalNoOfBins As New Decimal(currentPackrun.TippedQuantity)
        Dim filter As New Pallet.FilterArguments
        filter.TippedPackrunId = currentPackrun.ID
        Dim palletDt As DataTable = New Pallet(Me._sysArgs).FetchTippedPalletDisplay(filter, False)

        'Code Added to calculate the no of Bins based on No of Palettised Pallets
        Dim NoOfPalletisedBins = New Decimal((From row1 As DataRow In palletDt
                                              Select row1("Pallet Number")).Distinct.Count)
        ' A count of distinct pallet numbers overrides it when any tipped pallets exist, e.g. 36
        ' pallet rows with 35 distinct numbers replace a tipped quantity of 40 with 35.
        If NoOfPalletisedBins > 0 Then
            totalNoOfBins = NoOfPalletisedBins
        End If
        'End code Added to calculate the no of Bins based on No of Palettised Pallets

        lblNoOfBins.Text = totalNoOfBins


    End Sub


    Private Sub SetYtdChartData()
        Dim sizeDistReport = New RunPackoutReportSizeDistSub(_sysArgs, "YTD Summary", True)

        sizeDistReport.DataSource = _ytdData
        sizeDistReport.DataMember = ""
        sizeDistReport.DataAdapter = Nothing

        XrSubYtdSizeData.ReportSource = sizeDistReport
    End Sub


    ''' <summary>
    ''' Waste rows print this cell blank; non-waste rows keep the bound text.
    ''' </summary>
    Private Sub XrTableCell13_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles XrTableCell13.BeforePrint
        If (CBool(GetCurrentColumnValue("IsWaste"))) Then
            XrTableCell13.Text = ""
        End If
    End Sub


    Private Sub XrTableCell7_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles XrTableCell7.BeforePrint
        If (CBool(GetCurrentColumnValue("IsWaste"))) Then
            XrTableCell7.Text = ""
        End If
    End Sub


    Private Sub XrTableCell1_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles XrTableCell1.BeforePrint
        If (CBool(GetCurrentColumnValue("IsWaste"))) Then
            XrTableCell1.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' White text hides the value on waste rows without clearing it.
    ''' </summary>
    Private Sub XrTableCell2_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles XrTableCell2.BeforePrint
        If (CBool(GetCurrentColumnValue("IsWaste"))) Then
            XrTableCell2.ForeColor = Color.White
        Else
            ' Resetting to Color.Empty is needed because the cell is reused for every row; without
            ' it, rows after a waste row would stay white.
            XrTableCell2.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' Returns the weight of the first product in the current packrun's summary whose grade is
    ''' waste, or 0 when there is none.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim packrunSummaryArgs = New PackrunSummary.FilterArguments
        Dim result = 0D

        packrunSummaryArgs.PackrunId = CInt(GetCurrentColumnValue("PackrunId"))
        Dim packrunSummaryData = CType(New PackrunSummary(_sysArgs).FetchList(packrunSummaryArgs), DataTable)

        For Each row As DataRow In packrunSummaryData.Rows
            Dim tempProduct = New Product(_sysArgs)
            Dim openResult = tempProduct.OpenRecord(row.Item("ProductId"))

            ' Products that fail to open are skipped rather than ending the search.
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Continue For
            End If

            If tempProduct.Grade.IsWaste Then

                result = tempProduct.Weight
                Exit For
            End If
        Next

        Return result
    End Function

    Private Sub LoadScaleRebateReport()
    End Sub

    ''' <summary>
    ''' Runs for every page, so each page header shows the supplier of the row current at that
    ''' point.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub

    Private Sub SetSupplierAddressDetails()
        Dim supplierAddress As String = ""
        Dim supplierAddress2 As String = ""
        Dim entityName As String = ""
        Dim supplierRecord = New Supplier(_sysArgs)

        ' If the supplier code does not resolve, all three labels are set to empty strings, which
        ' clears values left from an earlier page.
        If supplierRecord.OpenRecordBySupplierCode(CType(GetCurrentColumnValue("SupplierCode"), String)).Result = IMethodResult.MethodResultStatus.Success Then

            If String.IsNullOrEmpty(CType(GetCurrentColumnValue("MailingAddress1"), String)) Then
                ' Postal entries are those whose GardeLinCode is the entity code followed by
                ' "Postal".
                Dim data = From w In supplierRecord.Entity.EntityAddresss
                           Where w.GardeLinCode = $"{supplierRecord.Entity.EntityCode}Postal"
                           Select w.GardeLinAddress


                ' Postal address entries are joined with spaces and then split on carriage
                ' returns, so a multi-line address becomes separate lines.
                Dim testAddress As String() = String.Join(" ", data.ToArray).Split(ControlChars.Cr)

                ' The first line goes to address 1, and the rest are joined with trailing spaces:
                ' "A" CR "B" CR "C" gives "A" and "B C ".
                If data.Count > 0 Then
                    supplierAddress = testAddress(0)
                    If testAddress.Count > 1 Then
                        For i As Integer = 1 To testAddress.Count - 1
                            supplierAddress2 = supplierAddress2 & testAddress(i) & " "
                        Next
                    End If
                End If

            Else
                'This code was added to set the supplier address from the packout record

                supplierAddress = CType(GetCurrentColumnValue("MailingAddress1"), String)
                supplierAddress2 = CType(GetCurrentColumnValue("MailingAddress2"), String)
            End If

            ' A name stored on the packout row wins; otherwise the supplier's entity name is used.
            If String.IsNullOrEmpty(CType(GetCurrentColumnValue("EntityName"), String)) Then

                entityName = supplierRecord.Entity.EntityName

            Else

                entityName = CType(GetCurrentColumnValue("EntityName"), String)

            End If

        End If


        lblEntityName.Text = entityName
        lblMailingAddress1.Text = supplierAddress
        lblMailingAddress2.Text = supplierAddress2
    End Sub

    ''' <summary>
    ''' Attaches the chart, YTD and summary subreports once, when the outer group closes.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()
        SetYtdChartData()
        LoadSummaryData()
        lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"
        ' The tray note appears only when a reject tray weight is set: 1.5 reads "Reject Trays are
        ' calculated at 1.50kg per Tray".
        lblTraysComment.Visible = _rejectTrays > 0

        ' Reject analysis applies only to single-packrun reports; with no analysis data, both its
        ' page break and its subreport are hidden.
        If _packrunIds.Count = 1 Then
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                Dim rejectReport = New RejectAnalysisReport(_sysArgs)

                rejectReport.DataSource = _rejectAnalysisReport
                rejectReport.DataMember = ""
                rejectReport.DataAdapter = Nothing

                XrSubRejectAnalysis.ReportSource = rejectReport
            End If
        End If
    End Sub


End Class
