' Fills the labels and subreports of a packout report from event handlers that DevExpress raises
' as it renders each band, reading the current row with GetCurrentColumnValue. A group footer
' works out the marketable or reject share of packed weight and its totals from the report's
' DataTable. The page header takes the supplier name and address from the row, or from the
' Supplier record when the row has none. The closing footer attaches the chart, the year-to-date
' summary and, for a single packrun, the reject analysis subreport. All of them read class fields
' such as _sysArgs, _packrunIds and the precomputed totals.
Imports System.Drawing.Printing
Imports System.IO
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class RunPackoutReportASP
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Sums PackedWeight over every row whose Marketable flag matches the current group and divides
    ''' it by the row's TotalPackedWeight; for example, 800 kg against 1,000 kg shows 80.00%. When
    ''' no rows match, the band is cancelled, but the totals below are still computed.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim isMarketable As Boolean = CType(GetCurrentColumnValue("Marketable"), Boolean)
        Dim totalPackedWeight As Decimal = CType(GetCurrentColumnValue("TotalPackedWeight"), Decimal)

        lblMarketable.Text = If(CType(GetCurrentColumnValue("Marketable"), Boolean), "Total Marketable Fruit", "Total Rejects")

        Dim marketablePercent As Decimal = 0
        Dim filter As IEnumerable(Of DataRow) = (From row As DataRow In CType(DataSource, DataTable).AsEnumerable()
                                                 Where row("Marketable") = isMarketable)
        If filter.Count > 0 Then
            Dim totalPackrunWeight As Decimal = filter.CopyToDataTable.AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))
            If totalPackrunWeight <> 0 Then
                If totalPackedWeight = 0 Then
                    marketablePercent = 0
                Else
                    If totalPackedWeight <> 0 Then
                        marketablePercent = (totalPackrunWeight / totalPackedWeight)
                    Else
                        marketablePercent = 0
                    End If
                End If
            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", marketablePercent)
        Else
            e.Cancel = True
        End If

        Dim totalTces As Decimal = 0
        Dim totalKgs As Decimal = 0
        Dim weight As Decimal = 0

        ' Marketable totals come precomputed from fields. Reject rows are split by FillByWeight: a
        ' fill-by-weight group turns kilograms into TCEs by dividing by the packout product weight
        ' (500 kg / 10 kg = 50), while the other group sums its stored ProductTCEs.
        If isMarketable Then
            totalKgs = _totalMarketableKgs
            totalTces = _totalMarketableTces
        Else
            For Each grp As IGrouping(Of Boolean, DataRow) In filter.GroupBy(Function(x) CBool(x("FillByWeight")))
                Dim fillTypeWeight As Decimal = grp.Sum(Function(x) x.NzDec("PackedWeight"))
                If CBool(grp(0)("FillByWeight")) Then
                    weight = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
                    totalTces += (fillTypeWeight / weight)
                Else
                    totalTces += grp.Sum(Function(x) x.NzDec("ProductTCEs"))
                End If
                totalKgs += fillTypeWeight
            Next
        End If
        lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")
        lblTotalTCEMarketable.Text = Format(totalTces, "#,0.00")

    End Sub

    ''' <summary>
    ''' Builds the YTD subreport from _ytdData, keyed on the first packrun id, so _packrunIds must
    ''' not be empty. Clearing DataMember and DataAdapter makes it bind straight to the object it is
    ''' given.
    ''' </summary>
    Private Sub LoadSummaryData()
        Dim packrunSummaryYTD As PackrunSummaryYTDSub = New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First)
        packrunSummaryYTD.DataSource = _ytdData
        packrunSummaryYTD.DataMember = ""
        packrunSummaryYTD.DataAdapter = Nothing
        XrSubSummaryYTD.ReportSource = packrunSummaryYTD
    End Sub

    Private Sub lblPickDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPickDate.BeforePrint
        lblPickDate.Text = CType(GetCurrentColumnValue("HarvestDate"), Date).ToShortDateString
    End Sub

    Private Sub lblPackDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPackDate.BeforePrint
        lblPackDate.Text = CType(GetCurrentColumnValue("StartDateTime"), Date).ToShortDateString
    End Sub

    ''' <summary>
    ''' Loads the font file from a folder found by resolving the resource manager's base name
    ''' against the current directory. Because the exception is swallowed, any failure leaves the
    ''' report's existing font in place.
    ''' </summary>
    Private Sub SetCustomFont()
        Try
            Dim fonts As Drawing.Text.PrivateFontCollection = New Drawing.Text.PrivateFontCollection()
            Dim fontPath As String = Path.GetFullPath(My.Resources.Resources.ResourceManager.BaseName)
            fonts.AddFontFile(String.Format("{0}\AvenirLTstd-Book.otf", fontPath))

            Me.Font = New Drawing.Font(fonts.Families(0), 12, FontStyle.Regular)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the summary rows for the current packrun, opens each product in turn, and returns
    ''' the weight of the first one whose grade is waste. If none matches, it returns 0.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim start As Decimal
        Dim ps As New PackrunSummary.FilterArguments()
        ps.PackrunId("=") = CType(GetCurrentColumnValue("PackrunId"), Integer)
        Dim summary As DataTable = CType(New PackrunSummary(_sysArgs).FetchList(ps), DataTable)
        For Each dr As DataRow In summary.Rows
            Dim product = New Product(_sysArgs)
            Dim mr As IMethodResult = product.OpenRecord(dr("ProductId"))
            If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso product.Grade.IsWaste Then
                start = product.Weight
                Exit For
            End If
        Next
        GetWasteProductWeight = start
    End Function

    Private Sub RunPackoutReportANT_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint

    End Sub

    ''' <summary>
    ''' Blanks this cell on waste rows. The same pattern is repeated for cells 7 and 1.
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
    ''' Hides the text on waste rows by turning it white. It resets the colour to Empty on other
    ''' rows, because a colour set for one row would otherwise carry over to the rows printed after
    ''' it.
    ''' </summary>
    Private Sub XrTableCell2_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell2.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell2.ForeColor = Color.White
        Else
            XrTableCell2.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' Runs on every page header, so the supplier lookup is repeated on each page.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub

    Private Sub SetSupplierAddressDetails()
        Dim address1 As String = ""
        Dim address2 As String = ""
        Dim entityName As String = ""

        Dim supplier As New Supplier(_sysArgs)
        ' If the supplier code does not open a record, the three labels are set to empty strings.
        If (supplier.OpenRecordBySupplierCode(CStr(GetCurrentColumnValue("SupplierCode"))).Result = IMethodResult.MethodResultStatus.Success) Then
            ' When the row has no mailing address, the supplier's addresses coded as entity code
            ' plus "Postal" are joined with spaces and split on carriage returns. The first line
            ' becomes address1 and the rest form address2, so "12 Main St\rTownsville\r1234" gives
            ' "12 Main St" and "Townsville 1234 ".
            If String.IsNullOrEmpty(CStr(GetCurrentColumnValue("MailingAddress1"))) Then
                Dim mailingAddressQuery = From s As EntityAddress In supplier.Entity.EntityAddresss
                                          Where (s.GardeLinCode = String.Format("{0}Postal", supplier.Entity.EntityCode))
                                 Select s.GardeLinAddress

                Dim adds As String() = String.Join(" ", mailingAddressQuery.ToArray).Split(vbCr)
                If mailingAddressQuery.Count > 0 Then
                    address1 = adds(0)
                    If adds.Count > 1 Then
                        For i = 1 To adds.Count - 1
                            address2 &= (adds(i) & " ")
                        Next
                    End If
                End If
            Else
                address1 = CStr(GetCurrentColumnValue("MailingAddress1"))
                address2 = CStr(GetCurrentColumnValue("MailingAddress2"))
            End If
            If String.IsNullOrEmpty(CStr(GetCurrentColumnValue("EntityName"))) Then
                entityName = supplier.Entity.EntityName
            Else
                entityName = CStr(GetCurrentColumnValue("EntityName"))
            End If
        End If

        lblEntityName.Text = entityName
        lblMailingAddress1.Text = address1
        lblMailingAddress2.Text = address2
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
    End Sub

    ''' <summary>
    ''' Fills the chart and the YTD subreport, then shows the reject tray rate formatted to two
    ''' decimals.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()
        LoadSummaryData()

        lblTraysComment.Text = String.Format("Reject Trays are calculated at {0}kg per Tray", Format(_rejectTrays, "0.00"))

        'Only show Sub report if this report is running for a single Packrun
        If _packrunIds.Count = 1 Then
            ' With no reject analysis data, hiding the page break as well keeps the report from
            ' starting a new page for an empty subreport. With several packruns, neither control
            ' is touched, so their designer visibility stands.
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                Dim rejectAnalysis As New RejectAnalysisReport(_sysArgs)
                rejectAnalysis.DataSource = _rejectAnalysisReport
                rejectAnalysis.DataMember = ""
                rejectAnalysis.DataAdapter = Nothing
                XrSubRejectAnalysis.ReportSource = rejectAnalysis
            End If
        End If
    End Sub

End Class
