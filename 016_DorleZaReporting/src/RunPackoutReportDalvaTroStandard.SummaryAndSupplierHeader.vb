' Fills the packout report's bands while it prints: group footer totals for marketable fruit and
' rejects, the supplier name and mailing address in each page header, blanking of waste rows, and
' the closing footer that attaches the year-to-date summary and reject analysis subreports. Each
' handler reads the record being printed through GetCurrentColumnValue, so its output depends on
' which row the band is on. Marketable totals come from the _totalMarketableKgs and
' _totalMarketableTces fields set elsewhere in the class, while reject totals are summed here from
' the DataSource table.
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports System.Windows.Forms
Imports System.Drawing
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.ApplicationLogic
Partial Public Class RunPackoutReportDalvaTroStandard
   Inherits DevExpress.XtraReports.UI.XtraReport

   Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lblTotalTCEMarketable As DevExpress.XtraReports.UI.XRTableCell
   Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell

   ''' <summary>
   ''' Prints the marketable or reject summary for the current group, depending on the row's
   ''' Marketable flag.
   ''' </summary>
   Private Sub GroupFooter4_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter4.BeforePrint

      Dim isMarketable As Boolean = GetCurrentColumnValue("Marketable")
      Dim percentMarketable As Decimal
      Dim totalPackedWeight As Decimal = GetCurrentColumnValue("TotalPackedWeight")


      lblMarketable.Text = If(CBool(GetCurrentColumnValue("Marketable")), "Total Marketable Fruit", "Total Rejects")

      percentMarketable = 0
      ' Filters the whole DataSource table rather than the current group, so the share is measured
      ' across every row with the same Marketable flag.
      Dim marketableTotal = From row As DataRow In CType(DataSource, DataTable) Where (row("Marketable") = isMarketable)

      If marketableTotal.Count > 0 Then
         Dim marketableDt As DataTable = (From row In marketableTotal Select row).CopyToDataTable

         Dim marketableWeight = (From row In marketableDt Select row.NzDec("PackedWeight")).Sum

         If marketableWeight <> 0 Then
            If totalPackedWeight = 0 Then
               percentMarketable = 0
            Else
               If (totalPackedWeight <> 0) Then
                  ' For example, 750 kg marketable out of 1000 kg total packed gives 0.75, which
                  ' prints as "75.00%".
                  percentMarketable = marketableWeight / totalPackedWeight
               Else
                  percentMarketable = 0
               End If
            End If
         End If

         lblMarketablePercent.Text = String.Format("{0:0.00%}", percentMarketable)
      Else
         ' With no matching rows the footer is not printed, but the totals below are still worked
         ' out.
         e.Cancel = True
      End If


      Dim totalTCEMarketable As Decimal = 0
      Dim totalKGMarketable As Decimal = 0
      Dim productWeight As Decimal = 0

      ' Marketable totals use the class fields, while reject totals are built from the filtered
      ' rows.
      If (isMarketable) Then
         'summing up directly from packout to get the correct total
         totalKGMarketable = _totalMarketableKgs
         totalTCEMarketable = _totalMarketableTces
      Else
         ' Reject rows are split on FillByWeight. For example, a fill-by-weight group of 120 kg
         ' with a product weight of 12 adds 10 TCEs, and another group whose ProductTCEs sum to 5
         ' brings the total to 15.
         For Each group As IGrouping(Of Boolean, DataRow) In marketableTotal.GroupBy(Function(x) CBool(x("FillByWeight")))
            Dim totalWeight = (From row In group Select row.NzDec("PackedWeight")).Sum
            If CBool(group(0)("FillByWeight")) Then
               productWeight = ReportHelper.GetDalvatroPackoutProductWeight(_sysArgs, GetCurrentColumnValue("PackrunId"))
               totalTCEMarketable += totalWeight / productWeight
            Else
               totalTCEMarketable += (From row In group Select row.NzDec("ProductTCEs")).Sum
            End If
            totalKGMarketable += totalWeight
         Next
      End If

      ' The "#,0.00" format groups thousands and keeps two decimals, so 1234.5 prints as
      ' "1,234.50".
      lbllblTotalKGMarketable.Text = Format(totalKGMarketable, "#,0.00")
      lblTotalTCEMarketable.Text = Format(totalTCEMarketable, "#,0.00")
   End Sub

   Private Sub LoadSummaryData()
      ' Reads the first packrun id, so _packrunIds must hold at least one entry.
      Dim summaryData As New PackrunSummaryYTDSub(_sysArgs, _ytdData, _packrunIds.First)
      summaryData.DataSource = _ytdData
      ' Clears DataMember and DataAdapter so the subreport binds straight to the _ytdData object.
      summaryData.DataMember = ""
      summaryData.DataAdapter = Nothing
      XrSubSummaryYTD.ReportSource = summaryData
   End Sub

   Private Sub lblPickDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPickDate.BeforePrint
      ' The short date pattern follows the current culture.
      lblPickDate.Text = CDate(GetCurrentColumnValue("HarvestDate")).ToShortDateString
   End Sub

   Private Sub lblPackDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPackDate.BeforePrint
      lblPackDate.Text = CDate(GetCurrentColumnValue("StartDateTime")).ToShortDateString
   End Sub


   ''' <summary>
   ''' Returns the weight of the first product on the current packrun's summary whose grade is
   ''' waste. Products that fail to open are skipped, and if none is waste the function returns the
   ''' Decimal default of 0.
   ''' </summary>
   Private Function GetWasteProductWeight() As Decimal
      Dim filter As New PackrunSummary.FilterArguments
      filter.PackrunId("=") = CInt(GetCurrentColumnValue("PackrunId"))
      Dim summaryList As DataTable = CType(New PackrunSummary(_sysArgs).FetchList(filter), DataTable)
      For Each row As DataRow In summaryList.Rows
         Dim product As New Product(_sysArgs)
         If product.OpenRecord(row("ProductId")).Result() = IMethodResult.MethodResultStatus.Successful Then
            If product.Grade.IsWaste Then
               Return product.Weight
            End If
         End If
      Next
   End Function

   Private Sub XrTableCell13_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell13.BeforePrint
      If CBool(GetCurrentColumnValue("IsWaste")) Then
         XrTableCell13.Text = ""
      End If
   End Sub

   Private Sub XrTableCell7_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell7.BeforePrint
      If CBool(GetCurrentColumnValue("IsWaste")) Then
         XrTableCell7.Text = ""
      End If
   End Sub

   Private Sub XrTableCell1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell1.BeforePrint
      If CBool(GetCurrentColumnValue("IsWaste")) Then
         XrTableCell1.Text = ""
      End If
   End Sub

   Private Sub XrTableCell2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell2.BeforePrint
      If CBool(GetCurrentColumnValue("IsWaste")) Then
         ' Hides the value by painting it in the background colour instead of clearing it.
         XrTableCell2.ForeColor = Color.White ' will need to be updated if the white background bar was removed.
      Else
         ' Color.Empty restores the default colour, so a row printed after a waste row does not
         ' stay white.
         XrTableCell2.ForeColor = Color.Empty
      End If
   End Sub

   Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
      ' Runs on every page header, so each page shows the supplier of the record being printed.
      SetSupplierAddressDetails()
   End Sub

   Private Sub SetSupplierAddressDetails()
      Dim mailAddress1 As String = ""
      Dim mailAddress2 As String = ""
      Dim entityName As String = ""
      Dim supplier As New Supplier(_sysArgs)
      ' If the supplier cannot be opened, all three labels are set to empty strings.
      If supplier.OpenRecordBySupplierCode(GetCurrentColumnValue("SupplierCode")).Result = IMethodResult.MethodResultStatus.Successful Then

         If String.IsNullOrEmpty(GetCurrentColumnValue("MailingAddress1")) Then
            ' Used only when the row has no mailing address. It takes the supplier entity's
            ' addresses whose GardeLinCode is the entity code followed by "Postal".
            Dim gardeLinAddresses = From w As EntityAddress In supplier.Entity.EntityAddresss
                                      Where w.GardeLinCode = $"{supplier.Entity.EntityCode}Postal"
                                      Select address = w.GardeLinAddress
            ' The matches are joined with spaces and split on carriage returns. For example, "A" &
            ' Chr(13) & "B" & Chr(13) & "C" gives mailAddress1 "A" and mailAddress2 "B C ", with a
            ' trailing space.
            Dim gardeLinAddress() As String = String.Join(" ", gardeLinAddresses.ToArray()).Split(Chr(13))

            If gardeLinAddresses.Count > 0 Then
               mailAddress1 = gardeLinAddress(0)
               If gardeLinAddress.Count > 1 Then
                  For i As Integer = 1 To gardeLinAddress.Count - 1
                     mailAddress2 &= gardeLinAddress(i) & " "
                  Next
               End If
            End If
         Else
            mailAddress1 = GetCurrentColumnValue("MailingAddress1")
            mailAddress2 = GetCurrentColumnValue("MailingAddress2")
         End If

         ' Uses the row's EntityName when it has one, otherwise the supplier entity's name.
         If String.IsNullOrEmpty(GetCurrentColumnValue("EntityName")) Then
            entityName = supplier.Entity.EntityName
         Else
            entityName = GetCurrentColumnValue("EntityName")
         End If
      End If

      lblEntityName.Text = entityName
      lblMailingAddress1.Text = mailAddress1
      lblMailingAddress2.Text = mailAddress2
   End Sub

   Private Sub GroupFooter5_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter5.BeforePrint
      SetChartData()
      LoadSummaryData()
      ' For example, a _rejectTrays value of 12.5 prints as "12.50kg per Tray".
      lblTraysComment.Text = $"Reject Trays are calculated at {Format(_rejectTrays, "0.00")}kg per Tray"
      ' The reject analysis is only set up for a single packrun. With more than one, the page
      ' break and subreport are left as they were.
      If _packrunIds.Count = 1 Then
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
