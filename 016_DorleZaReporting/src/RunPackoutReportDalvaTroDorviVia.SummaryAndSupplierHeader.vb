' Fills in the labels of a packout report as its bands print. A group footer totals marketable
' fruit or rejects: it shows their share of the packed weight, their kilograms and their TCEs, and
' for rejects it derives those TCEs from the rows. Other handlers format dates, blank cells on
' waste rows and build the supplier name and address for each page header. The last footer loads
' the chart and the YTD and reject-analysis subreports. The handlers read class fields such as
' _sysArgs, _packrunIds, _ytdData and the marketable totals, so these must hold values before
' printing starts.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects.PackrunDetail
Imports Torvovia.Reporting
Imports Torvovia.Reporting.Charting

Partial Public Class RunPackoutReportDalvaTroDorviVia
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalTCEMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell

    ' -----------------------------------------------------------------
    ' Fixes up the totals at the bottom right
    ' -----------------------------------------------------------------
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter4.BeforePrint
        ' The current row's Marketable flag picks which rows of the whole data source are summed,
        ' not just the rows of this group.
        Dim marketable = CBool(GetCurrentColumnValue("Marketable"))

        Dim packWeight = CDec(GetCurrentColumnValue("TotalPackedWeight"))

        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

        Dim marketablePercent = 0D
        Dim packedWeight = 0D
        ' This is a deferred query, so it is evaluated again by Count, CopyToDataTable and GroupBy
        ' below; the cast throws if DataSource is not a DataTable.
        Dim checkBasis = (From row In CType(DataSource, DataTable)
                         Where row("Marketable") = marketable)
        If checkBasis.Count > 0 Then
            Dim basis = checkBasis.CopyToDataTable
            packedWeight = (From row In basis
                            Select row.NzDec("PackedWeight")).Sum

            ' The percentage stays 0 when nothing of this kind was packed or the total is 0. For
            ' example, 750 kg out of a TotalPackedWeight of 1000 gives 0.75, shown as "75.00%".
            If packedWeight <> 0 Then
                If packWeight = 0 Then
                    marketablePercent = 0
                ElseIf packWeight <> 0 Then
                    marketablePercent = packedWeight / packWeight
                Else
                    marketablePercent = 0
                End If
            End If

            lblMarketablePercent.Text = String.Format("{0:0.00%}", marketablePercent)


        Else
            ' With no rows of this kind the footer is not printed, but the totals below are still
            ' worked out and written to the labels.
            e.Cancel = True
        End If

        ' Have to work out the total TCEs
        Dim totalTces = 0D
        Dim totalKgs = 0D
        Dim charWeight = 0D

        ' Marketable totals come from class fields; reject totals are built here from the filtered
        ' rows.
        If marketable Then
            totalKgs = _totalMarketableKgs
            totalTces = _totalMarketableTces
        Else
            ' Rejects are split by FillByWeight. The fill-by-weight group converts kilograms to
            ' TCEs using the packrun's product weight, so 300 kg at a weight of 15 gives 20 TCEs,
            ' and a weight of 0 raises a DivideByZeroException. The other group sums its stored
            ' ProductTCEs.
            For Each g In checkBasis.GroupBy(Function(x) CBool(x("FillByWeight")))
                Dim packedKgs = g.Sum(Function(x) x.NzDec("PackedWeight"))

                If CBool(g(0).Item("FillByWeight")) Then
                    charWeight = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
                    totalTces += packedKgs / charWeight
                Else
                    totalTces += g.Sum(Function(x) x.NzDec("ProductTCEs"))
                End If
                totalKgs += packedKgs
            Next
        End If

        ' "#,0.00" adds group separators and two decimals, so 1234.5 prints as "1,234.50".
        lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")
        lblTotalTCEMarketable.Text = Format(totalTces, "#,0.00")

    End Sub

    ''' <summary>
    ''' Binds the YTD summary subreport to _ytdData for the first packrun id; First throws if
    ''' _packrunIds is empty, and clearing DataAdapter makes the subreport use the data source
    ''' directly.
    ''' </summary>
    Private Sub LoadSummaryData()

        Dim rpt As New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First)
        rpt.DataSource = _ytdData
        rpt.DataMember = ""

        rpt.DataAdapter = Nothing

        XrSubSummaryYTD.ReportSource = rpt

    End Sub

    ''' <summary>
    ''' CDate throws if HarvestDate is DBNull; the date is shown in the current culture's short
    ''' format.
    ''' </summary>
    Private Sub lblPickDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPickDate.BeforePrint
        lblPickDate.Text = CDate(GetCurrentColumnValue("HarvestDate")).ToShortDateString
    End Sub
    Private Sub lblPackDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPackDate.BeforePrint
        lblPackDate.Text = CDate(GetCurrentColumnValue("StartDateTime")).ToShortDateString
    End Sub
    ''' <summary>
    ''' Loads the font file from a folder built from the resource base name and uses its first
    ''' family at 12 points; any failure is ignored and the report keeps its existing font.
    ''' </summary>
    Private Sub SetCustomFont()
        Try
            Dim fonts As New System.Drawing.Text.PrivateFontCollection
            Dim assemblyPath As String = IO.Path.GetFullPath(My.Resources.ResourceManager.BaseName)
            fonts.AddFontFile(String.Format("{0}\AvenirLTstd-Book.otf", assemblyPath))

            Me.Font = New Font(fonts.Families(0), 12, FontStyle.Regular)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub RunPackoutReportDalvaTroDorviVia_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

    End Sub

    ''' <summary>
    ''' Fetches the summary rows for the current packrun and opens each product in turn, returning
    ''' the weight of the first product whose grade is waste, or 0 when none is.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim resultDecimal As Decimal

        Dim packSummaryFilter As New PackrunSummary.FilterArguments
        With packSummaryFilter
            .PackrunId = GetCurrentColumnValue("PackrunId")
        End With

        Dim packSummary As New PackrunSummary(_sysArgs)
        Dim packSummaryList = packSummary.FetchList(packSummaryFilter)

        For Each row As DataRow In packSummaryList.Rows
            Dim product As New DorleZa.BusinessObjects.Product(_sysArgs)
            If product.OpenRecord(row("ProductId")).Result = IMethodResult.MethodResultStatus.Success Then
                If product.Grade.IsWaste Then
                    resultDecimal = product.Weight
                    Exit For
                End If
            End If
        Next
        Return resultDecimal
    End Function


    ''' <summary>
    ''' Waste rows leave this cell empty; the same rule is repeated for the next two cells.
    ''' </summary>
    Private Sub XrTableCell13_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell13.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell13.Text = ""
        End If
    End Sub

    Private Sub XrTableCell7_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell7.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell7.Text = ""
        End If
    End Sub

    Private Sub XrTableCell1_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell1.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Instead of clearing its text, this cell is drawn in white on waste rows, and resetting to
    ''' Color.Empty gives the normal colour back on other rows.
    ''' </summary>
    Private Sub XrTableCell2_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell2.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell2.ForeColor = Color.White
        Else
            XrTableCell2.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' Runs for every page header, so the supplier is looked up again on each page from that page's
    ''' current row.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub

    ''' <summary>
    ''' The row's own mailing address and name are used when present; otherwise the supplier
    ''' entity's postal address is used. If the supplier lookup fails, all three labels are set
    ''' blank.
    ''' </summary>
    Private Sub SetSupplierAddressDetails()
        Dim suppAddress1 = ""
        Dim suppAddress2 = ""
        Dim suppName = ""

        Dim Supplier As New Supplier(_sysArgs)

        If Supplier.OpenRecordBySupplierCode(CStr(GetCurrentColumnValue("SupplierCode"))).Result = IMethodResult.MethodResultStatus.Success Then
            If String.IsNullOrEmpty(CStr(GetCurrentColumnValue("MailingAddress1"))) Then

                Dim suppAddrLines = (From s In Supplier.Entity.EntityAddresss
                    Where s.GardeLinCode = $"{Supplier.Entity.EntityCode}Postal"
                    Select s.GardeLinAddress)

                Dim cleanAddrLines = String.Join(" ", suppAddrLines.ToArray).Split(Chr(13))

                If suppAddrLines.Count > 0 Then

                    suppAddress1 = cleanAddrLines(0)

                    If cleanAddrLines.Count > 1 Then
                        For i As Integer = 1 To cleanAddrLines.Count - 1
                            suppAddress2 = suppAddress2 & cleanAddrLines(i) & " "
                        Next
                    End If
                End If
            Else
                suppAddress1 = CStr(GetCurrentColumnValue("MailingAddress1"))
                suppAddress2 = CStr(GetCurrentColumnValue("MailingAddress2"))
            End If
            If String.IsNullOrEmpty(CStr(GetCurrentColumnValue("EntityName"))) Then
                suppName = Supplier.Entity.EntityName
            Else
                suppName = CStr(GetCurrentColumnValue("EntityName"))
            End If
        End If
        lblEntityName.Text = suppName
        lblMailingAddress1.Text = suppAddress1
        lblMailingAddress2.Text = suppAddress2
    End Sub
    ''' <summary>
    ''' The chart and YTD summary are refreshed each time this footer prints.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()
        LoadSummaryData()

        ' For example, a _rejectTrays of 12.5 shows as "12.50kg per Tray".
        lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"

        ' The reject analysis is only bound for a single packrun; without reject data, its page
        ' break and subreport are hidden.
        If _packrunIds.Count = 1 Then
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
                Exit Sub
            End If

            Dim rpt As New RejectAnalysisReport(_sysArgs)

            rpt.DataSource = _rejectAnalysisReport
            rpt.DataMember = ""

            rpt.DataAdapter = Nothing

            XrSubRejectAnalysis.ReportSource = rpt
        End If


    End Sub

End Class
