' Fills a DevExpress credit note report from a bound DataTable and sets the final totals. The
' constructor reads the GST mode and the forex and rice-document registry flags once, and these
' flags then steer formatting and visibility in every event handler. The report header fills the
' organisation or marketer details and two addresses from the current row. Each group header
' rewrites its row's Total and CreditRate in the bound table. The GroupFooter1 handler loads the
' operational costs into a shared table, and the footer totals read that table, so costs only
' count once that handler has run.
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI

Public Class CreditNoteReport

    ''' <summary>
    ''' Passed to every business object and registry lookup this report makes.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Decides whether rows are grouped by GSTApplicableProduct and whether the GST footer tables
    ''' are shown or hidden.
    ''' </summary>
    Private _gstMode As BusinessObjects.GSTModeHelper.GSTMode
    ''' <summary>
    ''' When set, amounts print as plain numbers without a currency symbol.
    ''' </summary>
    Private _useForex As Boolean
    ''' <summary>
    ''' When set, the operational cost subreport is built and costs are added to the footer totals.
    ''' </summary>
    Private _useRiceDocs As Boolean
    ''' <summary>
    ''' Stays Nothing until the GroupFooter1 handler fills it, and its Total signs are already
    ''' flipped there. CalculateGst and CalculateChargeToCustomer both read it.
    ''' </summary>
    Private _operationalCostDt As DataTable

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _gstMode = BusinessObjects.GSTModeHelper.GetGstMode(sysArgs, Nothing)
        ' In the item GST model, an extra group field splits the rows by GSTApplicableProduct, so
        ' GroupHeader1 prints once per distinct value.
        If _gstMode = BusinessObjects.GSTModeHelper.GSTMode.ItemGSTModel Then
            GroupHeader1.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("GSTApplicableProduct"))
        End If
        ' The flags are copied once here, so a registry change after construction is not seen by
        ' this report instance.
        Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
        _useForex = appReg.UseForex
        _useRiceDocs = appReg.UseRiceDocs

    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()
        ' The currency caption and value are shown only in forex mode.
        lblCurrencyLabel.Visible = _useForex
        lblCurrency.Visible = _useForex
    End Sub

    ''' <summary>
    ''' Marketer details and logo are used only when the order has a MarketerId above zero, the
    ''' marketer feature is on in the registry, and the marketer is flagged for credit notes. Every
    ''' other case falls back to the company details and company logo.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Dim creditNote As New BusinessObjects.Order(_sysArgs)
        creditNote.OpenRecord(Me.GetCurrentColumnValue("OrderID"))
        If creditNote.MarketerId > 0 Then
            Dim marketer As New BusinessObjects.Marketer(_sysArgs)
            marketer.OpenRecord(creditNote.MarketerId)
            If BusinessObjects.Registry.AppReg(_sysArgs).UseMarketer AndAlso marketer.UseDetailsForCreditNotes Then
                SetMarketerDetails(_sysArgs, Me, marketer)
                ' With no marketer logo, the picture box is left as it was designed.
                If marketer.Logo IsNot Nothing Then
                    Dim imgData As System.Drawing.Image = ReportHelper.ByteArrayToImage(marketer.Logo)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, imgData)
                End If
            Else
                ReportHelper.SetOrganisationDetails(_sysArgs, Me)
                Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
            End If
        Else
            ReportHelper.SetOrganisationDetails(_sysArgs, Me)
            Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        End If
    End Sub

    ''' <summary>
    ''' Builds three destination lines from the current row: street number and road, then suburb,
    ''' city and post code, then region and country. Each non-empty part is followed by a space, so
    ''' StreetNo "12" and Road "Main St" give "12 Main St " with a trailing space. An address with
    ''' no parts gives three empty lines.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim sb As New Text.StringBuilder()

        ' Convert.ToString turns DBNull into an empty string, so null columns are skipped before
        ' CStr is reached.
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationStreetNo"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationStreetNo"))} ")
        End If

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRoad"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationRoad"))} ")
        End If
        line1 = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationSuburb"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationSuburb"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationCity"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationCity"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationPostCode"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationPostCode"))} ")
        End If
        line2 = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRegion"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationRegion"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationCountry"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("DestinationCountry"))} ")
        End If
        line3 = GetAddressLine(sb)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, line1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, line2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, line3)

    End Sub

    ''' <summary>
    ''' Uses the same three-line layout as the destination address, but reads the CustomerDelivery
    ''' columns and writes to the source address labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim sb As New Text.StringBuilder()

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryStreetNo"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryStreetNo"))} ")
        End If

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryRoad"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryRoad"))} ")
        End If
        line1 = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliverySuburb"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliverySuburb"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryCity"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryCity"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryPostCode"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryPostCode"))} ")
        End If
        line2 = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryRegion"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryRegion"))} ")
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("CustomerDeliveryCountry"))) Then
            sb.Append($"{CStr(Me.GetCurrentColumnValue("CustomerDeliveryCountry"))} ")
        End If
        line3 = GetAddressLine(sb)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, line1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, line2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, line3)
    End Sub

    ''' <summary>
    ''' Returns the builder's text and empties the builder so it can be reused for the next line. An
    ''' empty builder returns "".
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As Text.StringBuilder) As String
        Dim addressLine As String = ""
        If builder.Length = 0 Then Return addressLine

        addressLine = builder.ToString()
        builder.Clear()
        Return addressLine
    End Function

    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' With GST disabled, both GST footer tables are hidden and no total is calculated.
        If _gstMode = Global.DorleZa.BusinessObjects.GSTModeHelper.GSTMode.Disabled Then
            XrTable7.Visible = False
            XrTable9.Visible = False
        Else
            CalculateGst()
        End If
    End Sub

    ''' <summary>
    ''' Sums Total plus Gst over every bound row. In rice-document mode it then adds every cost
    ''' row's Total, plus GST on the cost rows marked Gst Applicable. For example, lines totalling
    ''' 100 with 10 GST and one applicable cost of 20 at a rate of 10 give 110 + 20 + 2 = 132. Costs
    ''' flagged Charge To Customer already hold a negative Total at this point, so they lower the
    ''' figure.
    ''' </summary>
    Private Sub CalculateGst()
        Dim source = CType(DataSource, DataTable)
        ' With no rows, the label keeps whatever text it had.
        If source.Rows.Count = 0 Then Return
        Dim totalInclGst = source.AsEnumerable().Sum(Function(row) row.NzDec("Total") + row.NzDec("Gst"))
        If _useRiceDocs = True Then
            ' The GST rate is taken at the first row's CreditDate, and the current time is used
            ' when that column is null.
            Dim creditDate = source.AsEnumerable().Select(Function(dr) dr.Nz("CreditDate", DateAndTime.Now)).FirstOrDefault
            Dim gstRate = BusinessObjects.GSTRate.GetGSTRate(creditDate, _sysArgs)
            If _operationalCostDt IsNot Nothing AndAlso _operationalCostDt.Rows.Count > 0 Then
                totalInclGst = totalInclGst + _operationalCostDt.AsEnumerable().Sum(Function(dr) dr.NzDec("Total"))
                ' The rate is treated as a percentage, so the applicable cost sum is multiplied by
                ' the rate divided by 100.
                totalInclGst = totalInclGst + _operationalCostDt.AsEnumerable().Where(Function(dr) dr.Nz("Gst Applicable", False)).Sum(Function(dr) dr.NzDec("Total")) * (gstRate / 100)
            End If
        End If
        If _useForex = True Then
            lblTotalInclGst.Text = String.Format("{0:n2}", totalInclGst)
        Else
            ' "c2" uses the current culture's currency symbol, while "n2" uses group separators
            ' and no symbol.
            lblTotalInclGst.Text = String.Format("{0:c2}", totalInclGst)
        End If
    End Sub

    Private Sub lblTransportCompany_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTransportCompany.BeforePrint
        ' A transport company of "N/A" prints as a blank label.
        If CStr(Me.GetCurrentColumnValue("TransportCompanyDescription")) = "N/A" Then
            lblTransportCompany.Text = ""
        End If
    End Sub

    Private Sub cellGst_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles cellGst.BeforePrint
        Dim gstValue = Me.GetCurrentColumnValue("Gst")
        ' AndAlso stops CDec from running on DBNull, so a null or zero Gst hides the cell.
        cellGst.Visible = Not IsDBNull(gstValue) AndAlso CDec(gstValue) <> 0

        ' Errors while setting the summary format are swallowed, which leaves the previous format
        ' in place.
        Try
            Dim xrTable = CType(sender, XRTableCell)
            If _useForex Then
                xrTable.Summary.FormatString = "{0:0.00}"
            Else
                xrTable.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each group prints as one row, so the row's Total is rebuilt as rate times quantity and
    ''' rounded to cents. The rate is then derived back from that rounded total. For example, rate
    ''' 1.234 and quantity 3 give 3.702, stored as 3.70, which makes the rate 1.2333, stored as
    ''' 1.23. A Quantity of zero keeps the rate unchanged. These writes go into the bound
    ''' table, so the footer sums read the rounded totals.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' The rewrite is skipped when the current row is not a DataRowView.
        Dim currentRow = TryCast(Me.GetCurrentRow(), DataRowView)
        If currentRow IsNot Nothing Then
            currentRow("Total") = CDec(currentRow("CreditRate")) * CDec(currentRow("Quantity"))
            currentRow("Total") = Format(CDec(currentRow("Total")), "0.00")
            If CDec(currentRow("Quantity")) <> 0 Then currentRow("CreditRate") = CDec(currentRow("Total")) / CDec(currentRow("Quantity"))
            currentRow("CreditRate") = Format(CDec(currentRow("CreditRate")), "0.00")
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the cell's displayed text as a decimal and reformats it. If the text cannot be
    ''' parsed, the exception is swallowed and the text stays as it was.
    ''' </summary>
    Private Sub lblRowUnitPrice_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblRowUnitPrice.BeforePrint
        Try
            Dim xrTable = CType(sender, XRTableCell)
            Dim val As Decimal = CDec(xrTable.Text)
            If _useForex = True Then
                xrTable.Text = String.Format("{0:n2}", val)
            Else
                xrTable.Text = String.Format("{0:c2}", val)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the row total and GST cells. The "$0.00" pattern writes a literal dollar sign with
    ''' no thousands separator, unlike the "c2" format used elsewhere.
    ''' </summary>
    Private Sub lblRowTotalPrice_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblRowTotalPrice.BeforePrint, lblGst.BeforePrint
        Try
            Dim xrTable = CType(sender, XRTableCell)
            If _useForex Then
                xrTable.Summary.FormatString = "{0:0.00}"
            Else
                xrTable.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The text comes from CalculateChargeToCustomer, so it includes operational costs only once
    ''' GroupFooter1 has filled the cost table.
    ''' </summary>
    Private Sub lblTotalPrice_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint
        Try
            Dim xrTable = CType(sender, XRTableCell)
            Dim totalPricIncGst As Decimal = CalculateChargeToCustomer()
            ' A leading zero is kept, so 0.5 prints as "$0.50", and 1234.5 prints as
            ' "$1,234.50". In forex mode no currency symbol is printed.
            xrTable.Text = Format(totalPricIncGst, If(_useForex, "#,0.00", "$#,0.00"))
            If _useForex Then
                xrTable.Summary.FormatString = "{0:0.00}"
            Else
                xrTable.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps organisation label names to marketer fields, then sets each label found anywhere in the
    ''' report, nested bands included. A label that is not found, or that is not an XRLabel, throws
    ''' inside the Try and is skipped.
    ''' </summary>
    Public Shared Sub SetMarketerDetails(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal report As DevExpress.XtraReports.UI.XtraReport, ByVal marketer As BusinessObjects.Marketer)
        Dim reportCtrls As New Dictionary(Of String, String)

        With marketer
            reportCtrls.Add("lblOrganisationName", .MarketerDescription)
            reportCtrls.Add("lblOrganisationPhone", .Phone)
            reportCtrls.Add("lblOrganisationFax", .Fax)
            reportCtrls.Add("lblOrganisationEmail", .Email)
            reportCtrls.Add("lblOrganisationAbnNumber", .AbnNumber)
            reportCtrls.Add("lblOrganisationGstNumber", .GstNumber)

            ' The address is split on CRLF and at most the first three lines are used. "A" + CRLF
            ' + "B" fills lblOrgAddress1 and lblOrgAddress2, while five lines still fill only
            ' three labels. An address with no CRLF fills only lblOrgAddress1.
            Dim lines = .ReportAddress.Split({ControlChars.CrLf}, StringSplitOptions.None).ToList()
            Dim reportAddLines As Integer = Math.Min(lines.Count - 1, 2) '0 to 2
            For idx As Integer = 0 To reportAddLines
                reportCtrls.Add($"lblOrgAddress{idx + 1}", lines.Item(idx))
            Next
        End With

        For Each item In reportCtrls
            Try
                CType(report.FindControl(item.Key, True), DevExpress.XtraReports.UI.XRLabel).Text = item.Value
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Loads the cost rows for the current CreditNoteID into the shared table. The subreport is
    ''' shown only when at least one row is flagged Charge To Customer or Credit To Customer. A
    ''' loaded table whose rows are all unflagged is still kept in the field, so CalculateGst adds
    ''' those rows even though the subreport is hidden.
    ''' </summary>
    Private Sub gfOperationalCosts_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim reportCostDetails As Boolean
        If Not _useRiceDocs Then
            xrOperationalCostSubReport.Visible = False
            Exit Sub
        End If

        Dim costCtrl As New BusinessObjects.CreditNoteOperationalCost(_sysArgs)
        Dim filter = New BusinessObjects.CreditNoteOperationalCost.FilterArguments
        filter.CreditNoteId("=") = CInt(Me.GetCurrentColumnValue("CreditNoteID"))
        _operationalCostDt = costCtrl.GetCreditNoteOperationalCostReportDataSource(filter, False)

        If _operationalCostDt IsNot Nothing AndAlso _operationalCostDt.Rows.Count > 0 Then

            If _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Credit To Customer"), Boolean) = True).Count > 0 _
                Or _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Charge To Customer"), Boolean) = True).Count > 0 Then
                ' ReverseCreditToCustomer decides whether credit-flagged rows are negated as well
                ' as charge-flagged ones.
                reportCostDetails = BusinessObjects.Registry.AppReg(_sysArgs).ReverseCreditToCustomer

                For Each dr As DataRow In _operationalCostDt.Rows
                    ' Charge-flagged rows are negated every time. A row flagged both ways, with
                    ' reversal on, is negated twice and ends with its original sign.
                    If dr.Nz("Charge To Customer", False) = True Then
                        dr("Total") = -1 * dr.NzDec("Total")
                    End If

                    If reportCostDetails = True AndAlso dr.Nz("Credit To Customer", False) = True Then
                        dr("Total") = -1 * dr.NzDec("Total")
                    End If
                Next
                Dim reportFooterSubRep As New RiceSalesInvoiceSubCosts
                reportFooterSubRep.DataSource = _operationalCostDt
                xrOperationalCostSubReport.ReportSource = reportFooterSubRep

                ' The subreport's page and table width are matched to the width of the host
                ' control. Padding of 4 is placed right of the amount and left of the description.
                reportFooterSubRep.PageWidth = xrOperationalCostSubReport.WidthF
                reportFooterSubRep.XrTable1.WidthF = reportFooterSubRep.PageWidth
                xrOperationalCostSubReport.ReportSource.PageWidth = xrOperationalCostSubReport.WidthF
                reportFooterSubRep.lblAmount.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0)
                reportFooterSubRep.lblDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0)
            Else
                xrOperationalCostSubReport.Visible = False
            End If
        Else
            xrOperationalCostSubReport.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sums only the Total column of the bound rows, with no Gst column, and adds just the
    ''' charge-flagged and credit-flagged cost totals, using the signs set in GroupFooter1. For
    ''' example, lines of 200, a charge cost stored as -30 and an unreversed credit cost of 10 give
    ''' 180. A row flagged both ways is added twice. Unflagged cost rows are left out here, unlike
    ''' in CalculateGst.
    ''' </summary>
    Private Function CalculateChargeToCustomer() As Decimal
        Dim totalPriceIncGst = CType(DataSource, DataTable).AsEnumerable.Sum(Function(s) CDec(s("Total")))

        If _useRiceDocs = True AndAlso _operationalCostDt IsNot Nothing AndAlso _operationalCostDt.Rows.Count > 0 Then
            If _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Charge To Customer"), Boolean) = True).Count > 0 Then
                totalPriceIncGst = totalPriceIncGst + _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Charge To Customer"), Boolean) = True).Sum(Function(x) x.NzDec("Total"))
            End If

            If _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Credit To Customer"), Boolean) = True).Count > 0 Then
                totalPriceIncGst = totalPriceIncGst + _operationalCostDt.AsEnumerable().Where(Function(w) CType(w("Credit To Customer"), Boolean) = True).Sum(Function(x) x.NzDec("Total"))
            End If
        End If

        Return totalPriceIncGst
    End Function

End Class
