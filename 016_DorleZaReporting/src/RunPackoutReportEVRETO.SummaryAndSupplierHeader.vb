' Fills the run packout report's bands at print time from the current data row and from class
' fields. Group footer 4 works out marketable or reject percentages, kilograms and TCEs. The page
' header loads supplier name and postal address details. Waste rows get some cells blanked or
' hidden. Group footer 5 draws the chart and attaches the year-to-date summary and reject analysis
' subreports. Fields such as _sysArgs, _packrunIds, _ytdData, _totalMarketableKgs,
' _totalMarketableTces, _rejectTrays and _rejectAnalysisReport must be set before these bands
' print.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports System.Math
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports System.Drawing.Text
Imports System.IO

Partial Public Class RunPackoutReportEVRETO
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Local Member Variables "

#End Region

    ''' <summary>
    ''' The Marketable flag and TotalPackedWeight come from the current row, but the percentage is
    ''' taken over every row in the DataSource with the same flag, not just this group's rows.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint

        Dim isMarketable As Boolean = GetCurrentColumnValue("Marketable")
        Dim packrunWeight As Decimal = GetCurrentColumnValue("TotalPackedWeight")

        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

        'perecent of total weight
        Dim percentOfTotal = 0D
        ' This is a deferred query, so Count and the later grouping each enumerate the table
        ' again.
        Dim marketableResults = (From row In CType(DataSource, DataTable).AsEnumerable
                                Where row("Marketable") = isMarketable)

        ' With no matching rows the footer is cancelled; the totals below still run, but their
        ' labels are not printed for this band.
        If marketableResults.Count > 0 Then
            Dim packedWeightSum = Aggregate row In marketableResults.CopyToDataTable.AsEnumerable
                                  Into Sum(row.NzDec("PackedWeight"))


            ' A zero packed sum or a zero run weight leaves the percentage at 0, so nothing is
            ' divided by zero. For example, 250 kg packed out of 1000 kg gives 0.25, shown as
            ' "25.00%".
            If packedWeightSum <> 0 Then
                If packrunWeight = 0 Then percentOfTotal = 0D _
                        Else If packrunWeight <> 0 Then percentOfTotal = packedWeightSum / packrunWeight _
                        Else percentOfTotal = 0D
            End If

            lblMarketablePercent.Text = String.Format("{0:0.00%}", percentOfTotal)
        Else
            e.Cancel = True
        End If

        'total in tces and kgs
        Dim tces = 0D
        Dim kgs = 0D
        Dim boxesPerTray = 0D

        ' Marketable totals were already computed into class fields; reject totals are built here
        ' from the matching rows.
        If isMarketable Then

            'get TCEs and Kgs from Report Totals
            kgs = _totalMarketableKgs
            tces = _totalMarketableTces
        Else
            ' Rows are split on FillByWeight. Weight-filled rows turn kilograms into TCEs by
            ' dividing by the value from GetDalvatroPackoutProductWeight; other rows add up their
            ' stored ProductTCEs. For example, 120 kg with a divisor of 12 adds 10 TCEs.
            For Each grade In marketableResults.GroupBy(Function(x) CBool(x("FillByWeight")))

                Dim weightSum = Aggregate row In grade
                                Into Sum(row.NzDec("PackedWeight"))

                ' Every row in a group shares the same key, so the first row gives the group's
                ' FillByWeight value.
                If CBool(grade(0)("FillByWeight")) Then
                    'get boxes per tray
                    boxesPerTray = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, GetCurrentColumnValue("PackrunId"))

                    'divide by boxes per tray number
                    tces += weightSum / boxesPerTray
                Else
                    'add tces from tce field in table
                    tces += Aggregate row In grade
                            Into Sum(row.NzDec("ProductTCEs"))
                End If
                'add weight to total
                kgs += weightSum
            Next
        End If

        'set labels

        Me.lbllblTotalKGMarketable.Text = Format(kgs, "#,0.00")
        Me.lblTotalTCEMarketable.Text = Format(tces, "#,0.00")
    End Sub

    ''' <summary>
    ''' Needs at least one packrun id, because First() throws on an empty sequence.
    ''' </summary>
    Private Sub LoadSummaryData()
        Dim objReport As New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First())
        objReport.DataSource = _ytdData
        ' Clearing DataMember and DataAdapter makes the subreport bind straight to the table given
        ' as its DataSource.
        objReport.DataMember = ""
        objReport.DataAdapter = Nothing
        Me.XrSubSummaryYTD.ReportSource = objReport
    End Sub

    ''' <summary>
    ''' Formats with the current culture's short date pattern.
    ''' </summary>
    Private Sub lblPickDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPickDate.BeforePrint
        Me.lblPickDate.Text = CDate(GetCurrentColumnValue("HarvestDate")).ToShortDateString
    End Sub
    Private Sub lblPackDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPackDate.BeforePrint
        Me.lblPackDate.Text = CDate(GetCurrentColumnValue("StartDateTime")).ToShortDateString
    End Sub
    ''' <summary>
    ''' Loads the font from the folder that the resource base name resolves to. Any failure is
    ''' caught and ignored, so the report keeps its existing font.
    ''' </summary>
    Private Sub SetCustomFont()
        Try
            Dim fonts As New PrivateFontCollection

            ' GetFullPath resolves the base name against the process's current directory.
            Dim path As String = System.IO.Path.GetFullPath(My.Resources.ResourceManager.BaseName)


            fonts.AddFontFile(String.Format("{0}\AvenirLTstd-Book.otf",
                                       path))

            ' Uses the first family from the loaded font file at 12 points.
            Font = New System.Drawing.Font(fonts.Families(0), 12, FontStyle.Regular)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RunPackoutReportDalvaTroDorviVia_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
    End Sub

    ''' <summary>
    ''' Fetches the summary rows for the current packrun and returns the Weight of the first product
    ''' that opens and has a waste grade. It returns 0 when there is no such product.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim filters As New PackrunSummary.FilterArguments
        filters.PackrunId = GetCurrentColumnValue("PackrunId")

        Dim dtPackrunsummary As DataTable = New PackrunSummary(_sysArgs).FetchList(filters)
        For Each dr As DataRow In dtPackrunsummary.Rows
            Dim prod = New Product(_sysArgs)
            If prod.OpenRecord(dr("ProductId")).Result = IMethodResult.MethodResultStatus.Success Then
                If prod.Grade.IsWaste Then
                    Return prod.Weight
                End If
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' On waste rows this cell prints empty.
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
    ''' On waste rows this cell keeps its text but draws it in white. Other rows reset the colour to
    ''' Color.Empty so the inherited colour applies.
    ''' </summary>
    Private Sub XrTableCell2_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell2.BeforePrint
        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell2.ForeColor = Color.White
        Else
            XrTableCell2.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' Runs for each page, so the supplier header follows the row that is current when the page
    ''' starts.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub


    ''' <summary>
    ''' The labels stay blank when no supplier opens by code. Otherwise the row's own address and
    ''' name take priority. When the row has no address, the entity addresses whose code is
    ''' EntityCode followed by "Postal" are used. Their first line becomes line one, and the
    ''' remaining lines are joined with spaces into line two.
    ''' </summary>
    Private Sub SetSupplierAddressDetails()
        Dim mailAddress1 As String = ""
        Dim mailAddress2 As String = ""
        Dim entityName As String = ""

        Dim objSupplier = New Supplier(_sysArgs)
        If objSupplier.OpenRecordBySupplierCode(GetCurrentColumnValue("SupplierCode")).Result = IMethodResult.MethodResultStatus.Success Then
            If String.IsNullOrEmpty(GetCurrentColumnValue("MailingAddress1")) = True Then

                Dim listAddress2 = From s In objSupplier.Entity.EntityAddresss
                                   Where s.GardeLinCode = String.Format("{0}Postal", objSupplier.Entity.EntityCode)
                                   Select s.GardeLinAddress

                ' Several matching addresses are joined with a space before being split into
                ' lines.
                Dim lines = (String.Join(" ", listAddress2.ToArray).Split(vbCrLf))
                If listAddress2.Count > 0 Then
                    mailAddress1 = lines(0)
                    If lines.Count > 1 Then
                        For i = 1 To lines.Count - 1
                            mailAddress2 &= lines(i) & " "
                        Next
                    End If
                End If
            Else
                mailAddress1 = GetCurrentColumnValue("MailingAddress1")
                mailAddress2 = GetCurrentColumnValue("MailingAddress2")
            End If
            If String.IsNullOrEmpty(GetCurrentColumnValue("EntityName")) = True Then

                entityName = objSupplier.Entity.EntityName

            Else
                entityName = GetCurrentColumnValue("EntityName")
            End If

        End If

        lblEntityName.Text = entityName

        lblMailingAddress1.Text = mailAddress1
        lblMailingAddress2.Text = mailAddress2
    End Sub

    ''' <summary>
    ''' Steps run in this order: chart, year-to-date summary, tray comment, then reject analysis.
    ''' For example, a _rejectTrays value of 15 prints "15.00kg per Tray".
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()
        LoadSummaryData()

        lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"

        ' The reject analysis is only handled for a single packrun. With no reject data, its page
        ' break and subreport are hidden; with several packruns, both are left as they are.
        If _packrunIds.Count = 1 Then
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                Dim objReport As New RejectAnalysisReport(_sysArgs)
                objReport.DataSource = _rejectAnalysisReport
                objReport.DataMember = ""
                objReport.DataAdapter = Nothing
                Me.XrSubRejectAnalysis.ReportSource = objReport
            End If
        End If
    End Sub
End Class
