' Fills in a packout report as it prints, from the report's DataTable, shared fields and business
' objects. Group footers work out marketable and reject weight, TCE totals and percentages. The
' page header fills in supplier name and address. The last group footer attaches the year-to-date
' summary and reject analysis subreports. Handlers read the current row through
' GetCurrentColumnValue, so fields such as _sysArgs, _packrunIds, _ytdData, _totalMarketableKgs,
' _totalMarketableTces, _rejectTrays and _rejectAnalysisReport must be set before printing.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.Parameters
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class RunPackoutReportANT
    Inherits DevExpress.XtraReports.UI.XtraReport


    ''' <summary>
    ''' Runs per Marketable group. The percentage is the summed PackedWeight of matching rows
    ''' divided by the current row's TotalPackedWeight, e.g. 800 / 1000 gives "80.00%". If no row
    ''' matches the current Marketable value, the footer is cancelled and not printed.
    ''' </summary>
    Private Sub GroupFooter4_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter4.BeforePrint
        Dim marketable As Boolean = CBool(GetCurrentColumnValue("Marketable"))
        Dim totalKGFruit As Decimal = CDec(GetCurrentColumnValue("TotalPackedWeight"))
        lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

        Dim percentage As Decimal = 0
        ' Filters the whole DataSource by the Marketable flag, not only the rows of the current
        ' group instance.
        Dim rows = CType(Me.DataSource, DataTable).AsEnumerable().Where(Function(row) row("Marketable") = marketable)
        If rows.Count > 0 Then
            Dim rowTotal = rows.CopyToDataTable().AsEnumerable().Sum(Function(row) row.NzDec("PackedWeight"))

            If rowTotal <> 0 Then
                ' A zero rowTotal or zero TotalPackedWeight leaves the percentage at 0, so no
                ' division by zero happens here.
                If totalKGFruit = 0 Then
                    percentage = 0
                ElseIf totalKGFruit <> 0 Then
                    percentage = rowTotal / totalKGFruit
                Else
                    percentage = 0
                End If

            End If
            lblMarketablePercent.Text = String.Format("{0:0.00%}", percentage)
        Else
            e.Cancel = True
        End If

        ' Marketable footers reuse totals computed elsewhere and stored in fields, while reject
        ' footers rebuild them below from the filtered rows.
        Dim tces As Decimal = 0
        Dim totalKgs As Decimal = 0
        Dim pw As Decimal = 0
        If marketable Then
            totalKgs = _totalMarketableKgs
            tces = _totalMarketableTces
        Else
            'Code dure=  to  differences  between total in   subreport and  main report due  to  manual changes  of trays
            ' 1. Total kg =  sum of  tray content weight for fillBy weight = False
            ' 2. If   Fill by Weight = True Kg for   fill by weight is Traytype.UnitWeight/Packrun Product Weight x Actual trays
            ' old code  Total kg = sum  of  Tray content Weight 
            '3. Total Tces = Sum of  tces for   Cases 
            'Grouping  by Fill by weight
            Dim groupedByFillByWeight = rows.GroupBy(Function(x) CBool(x("FillByWeight")))
            ' Each FillByWeight group adds its PackedWeight to totalKgs. Fill-by-weight rows turn
            ' weight into TCEs by dividing by the packout product weight, e.g. 300 kg / 15 = 20
            ' TCEs. Other rows add their ProductTCEs. A returned weight of zero makes the Decimal
            ' division throw.
            For Each fbyw As IGrouping(Of Boolean, DataRow) In groupedByFillByWeight
                Dim filByWeightGroup As IGrouping(Of Boolean, DataRow) = fbyw
                Dim gw As Decimal = filByWeightGroup.Sum(Function(x) x.NzDec("PackedWeight"))
                ' The first row's flag equals the group key, so this picks the branch for the
                ' whole group.
                If CBool(fbyw(0)("FillByWeight")) Then
                    pw = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, CInt(GetCurrentColumnValue("PackrunId")))
                    tces += gw / pw
                Else
                    tces += filByWeightGroup.Sum(Function(x) x.NzDec("ProductTCEs"))

                End If
                totalKgs += gw
            Next

        End If
        ' "#,0.00" adds thousands separators and two decimals, e.g. 12345.6 becomes "12,345.60".
        lbllblTotalKGMarketable.Text = Format(totalKgs, "#,0.00")

        lblTotalTCEMarketable.Text = Format(tces, "#,0.00")
    End Sub
    ''' <summary>
    ''' Builds the year-to-date subreport for the first packrun id, which throws if _packrunIds is
    ''' empty. DataMember and DataAdapter are cleared so the subreport binds straight to _ytdData.
    ''' </summary>
    Private Sub LoadSummaryData()
        Dim subClass As New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First)
        subClass.DataSource = _ytdData
        subClass.DataMember = ""
        subClass.DataAdapter = Nothing
        Me.XrSubSummaryYTD.ReportSource = subClass
    End Sub

    Private Sub lblPickDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPickDate.BeforePrint
        lblPickDate.Text = CDate(Me.GetCurrentColumnValue("HarvestDate")).ToShortDateString
    End Sub

    Private Sub lblPackDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPackDate.BeforePrint
        lblPackDate.Text = CDate(Me.GetCurrentColumnValue("StartDateTime")).ToShortDateString
    End Sub

    ''' <summary>
    ''' Loads the font file from a folder built from the resource base name and uses its first
    ''' family at 12 pt. Any failure is swallowed and the current font stays.
    ''' </summary>
    Private Sub SetCustomFont()
        Try
            Dim pfc As New Drawing.Text.PrivateFontCollection
            Dim folder As String = IO.Path.GetFullPath(My.Resources.ResourceManager.BaseName)
            pfc.AddFontFile(String.Format("{0}\AvenirLTstd-Book.otf", folder))
            Me.Font = New Drawing.Font(pfc.Families(0), 12, Drawing.FontStyle.Regular)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RunPackoutReportANT_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
    End Sub
    ''' <summary>
    ''' Opens each product of the current packrun and returns the Weight of the first one whose
    ''' grade is waste. Returns 0 when none qualifies or none opens.
    ''' </summary>
    Private Function GetWasteProductWeight() As Decimal
        Dim wasteProductWeight As Decimal
        Dim filter As New PackrunSummary.FilterArguments
        filter.PackrunId("=") = CInt(Me.GetCurrentColumnValue("PackrunId"))
        Dim dtPackrunProducts = CType(New PackrunSummary(_sysArgs).FetchList(filter), DataTable)
        For Each row As DataRow In dtPackrunProducts.Rows
            Dim product As New Product(_sysArgs)
            If product.OpenRecord(row("ProductId")).Result = IMethodResult.MethodResultStatus.Successful Then
                If product.Grade.IsWaste Then
                    wasteProductWeight = product.Weight
                    Exit For
                End If
            End If
        Next
        Return wasteProductWeight
    End Function

    ''' <summary>
    ''' Waste rows show an empty cell instead of their value.
    ''' </summary>
    Private Sub XrTableCell13_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell13.BeforePrint
        If CBool(Me.GetCurrentColumnValue("IsWaste")) Then
            XrTableCell13.Text = ""
        End If
    End Sub

    Private Sub XrTableCell7_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell7.BeforePrint
        If CBool(Me.GetCurrentColumnValue("IsWaste")) Then
            XrTableCell7.Text = ""
        End If
    End Sub

    Private Sub XrTableCell1_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell1.BeforePrint
        If CBool(Me.GetCurrentColumnValue("IsWaste")) Then
            XrTableCell1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Hides waste values by painting the text white rather than clearing it.
    ''' </summary>
    Private Sub XrTableCell2_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrTableCell2.BeforePrint
        If CBool(Me.GetCurrentColumnValue("IsWaste")) Then
            XrTableCell2.ForeColor = Drawing.Color.White
        End If
    End Sub

    ''' <summary>
    ''' Runs on every page, so supplier details follow the current row at each page start.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetSupplierAddressDetails()
    End Sub

    ''' <summary>
    ''' Prefers the row's MailingAddress1/2 and EntityName columns. When they are empty, it falls
    ''' back to the supplier's postal address entries, whose code is the entity code plus "Postal",
    ''' and to the entity name. If the supplier record does not open, all three labels are set to
    ''' empty strings.
    ''' </summary>
    Private Sub SetSupplierAddressDetails()
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim mailingName As String = ""
        Dim supplier As New Supplier(_sysArgs)
        If supplier.OpenRecordBySupplierCode(CStr(Me.GetCurrentColumnValue("SupplierCode"))).Result = IMethodResult.MethodResultStatus.Successful Then
            If String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("MailingAddress1"))) Then
                Dim gardeLinAddress = supplier.Entity.EntityAddresss.Where(Function(w) w.GardeLinCode = $"{supplier.Entity.EntityCode}Postal").Select(Function(s) s.GardeLinAddress)
                Dim concat As String = String.Join(" ", gardeLinAddress.ToArray)
                ' Splits the joined postal text at line breaks. The first line becomes address
                ' line one, and the remaining lines are joined with trailing spaces into line two.
                Dim strArr() As String = concat.Split(vbCrLf)
                If gardeLinAddress.Count > 0 Then
                    s1 = strArr(0)
                    If strArr.Count > 1 Then
                        For i As Integer = 1 To strArr.Count - 1
                            s2 += strArr(i) & " "
                        Next
                    End If
                End If
            Else
                s1 = CType(Me.GetCurrentColumnValue("MailingAddress1"), String)
                s2 = CType(Me.GetCurrentColumnValue("MailingAddress2"), String)
            End If
            If String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("EntityName"))) Then
                mailingName = supplier.Entity.EntityName
            Else
                mailingName = CStr(Me.GetCurrentColumnValue("EntityName"))
            End If
        End If
        lblEntityName.Text = mailingName
        lblMailingAddress1.Text = s1
        lblMailingAddress2.Text = s2
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint

    End Sub

    ''' <summary>
    ''' Fills the chart and year-to-date summary and writes the reject-tray note, e.g. _rejectTrays
    ''' 12.5 gives "12.50kg per Tray". The reject analysis subreport is attached only for a single
    ''' packrun. When its data is Nothing, the subreport and its page break are hidden.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter5.BeforePrint
        SetChartData()
        LoadSummaryData()
        lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"
        If _packrunIds.Count = 1 Then
            If _rejectAnalysisReport Is Nothing Then
                XrPageBreak1.Visible = False
                XrSubRejectAnalysis.Visible = False
            Else
                Dim rejectAnalysisSub As New RejectAnalysisReport(_sysArgs)
                rejectAnalysisSub.DataSource = _rejectAnalysisReport
                rejectAnalysisSub.DataMember = ""
                rejectAnalysisSub.DataAdapter = Nothing
                Me.XrSubRejectAnalysis.ReportSource = rejectAnalysisSub
            End If
        End If

    End Sub
End Class
