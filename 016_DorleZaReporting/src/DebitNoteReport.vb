' Builds the header, address lines, per-row amounts and totals of a DevExpress debit note report
' from the rows bound to it. The constructor reads the GST mode and the forex flag once, and every
' BeforePrint handler that follows uses them to pick grouping, visibility and number formats. The
' report header fills the letterhead from either a marketer or the organisation, depending on the
' order on the current row. It then builds three address lines from the row's Source columns.
' Group headers rewrite each row's Total and DebitRate to two decimals, and the footer sums Total
' plus Gst into one figure.
Imports System.Linq
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core

Public Class DebitNoteReport

    ''' <summary>
    ''' Passed to every business object, registry and helper call, so it must be set before any band
    ''' prints.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments

    ''' <summary>
    ''' Fixed at construction; decides product grouping here and whether the footer shows GST
    ''' tables.
    ''' </summary>
    Private _gstMode As GSTModeHelper.GSTMode

    ''' <summary>
    ''' When true, amounts are shown as plain two-decimal numbers instead of with a currency symbol.
    ''' </summary>
    Private _useForex As Boolean

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs

        _gstMode = GSTModeHelper.GetGstMode(sysArgs, Nothing)

        If (_gstMode = GSTModeHelper.GSTMode.Product) Then
            ' In Product mode rows are also grouped by GSTApplicableProduct, so GroupHeader1 fires
            ' again each time that value changes.
            Me.GroupHeader1.GroupFields.Add(New GroupField("GSTApplicableProduct"))
        End If

        Dim reg = Registry.AppReg(_sysArgs)
        _useForex = reg.UseForex

    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        ' Both steps read columns of the current data row, so the letterhead reflects the order on
        ' that row.
        SetOrganisationDetails()
        SetSourceAddressDetails()
    End Sub

#Region "SetDetails"
    ''' <summary>
    ''' Marketer details replace the organisation's only when the order has a MarketerId above zero,
    ''' the registry enables marketers and that marketer opts in with UseDetailsForCreditNotes;
    ''' every other case falls back to the organisation and the registry logo.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Dim order = New Order(_sysArgs)
        order.OpenRecord(Me.GetCurrentColumnValue("OrderID"))
        If order.MarketerId > 0 Then
            Dim marketer = New Marketer(_sysArgs)
            marketer.OpenRecord(order.MarketerId)


            If Registry.AppReg(_sysArgs).UseMarketer AndAlso marketer.UseDetailsForCreditNotes Then
                SetMarketerDetails(_sysArgs, Me, marketer)
                ' With no marketer logo the picture box is left as it is rather than being given
                ' the registry logo.
                If marketer.Logo IsNot Nothing Then
                    Dim img As System.Drawing.Image = ReportHelper.ByteArrayToImage(marketer.Logo)
                    ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, img)
                End If
            Else
                ReportHelper.SetOrganisationDetails(_sysArgs, Me)
                Dim reg = Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, reg.CompanyLogo)
            End If
        Else
            ReportHelper.SetOrganisationDetails(_sysArgs, Me)
            Dim reg = Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, reg.CompanyLogo)
        End If
    End Sub

    ''' <summary>
    ''' Each non-empty field is appended with one trailing space, so StreetNo "12" and Road "High
    ''' St" give "12 High St ". A line whose fields are all empty becomes an empty string.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim addr1 As String = String.Empty, addr2 As String = String.Empty, addr3 As String = String.Empty
        Dim builder As New System.Text.StringBuilder
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceStreetNo"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceStreetNo"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRoad"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRoad"))))
        End If
        ' GetAddressLine clears the builder, so each later line starts empty and does not repeat
        ' earlier fields.
        addr1 = GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceSuburb"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceSuburb"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceCity"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceCity"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourcePostCode"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourcePostCode"))))
        End If
        addr2 = GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRegion"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRegion"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceCountry"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceCountry"))))
        End If
        addr3 = GetAddressLine(builder)
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, addr1)
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress2.Name, addr2)
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress3.Name, addr3)

    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears it so the same builder can gather the next line; an
    ''' empty builder yields "".
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As System.Text.StringBuilder) As String
        Dim value As String = ""
        If builder.Length = 0 Then
            Return value
        End If
        value = builder.ToString
        builder.Clear()
        Return value
    End Function
#End Region
   
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint


        ' Without GST both GST tables are hidden and no total is calculated.
        If _gstMode = GSTModeHelper.GSTMode.NoGST Then

            xrTable7.Visible = False
            xrTable9.Visible = False

            Return
        End If

        CalculateGst()

    End Sub

    Private Sub CalculateGst()

        ' The cast assumes the report is bound directly to a DataTable.
        Dim table = CType(Me.DataSource, DataTable)

        ' With no rows the label keeps its designer text.
        If table.Rows.Count = 0 Then
            Return
        End If

        ' Each row adds its Total and Gst, so rows (100, 10) and (50, 5) give 165.
        Dim total As Decimal = (From row In table Select row.NzDec("Total") + row.NzDec("Gst")).Sum()

        If _useForex Then
            ' "n2" gives "165.00"; "c2" adds the current culture's currency symbol.
            lblTotalInclGst.Text = String.Format("{0:n2}", total)
        Else
            lblTotalInclGst.Text = String.Format("{0:c2}", total)
        End If


    End Sub

    Private Sub cellGst_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles cellGst.BeforePrint

        Dim gst = Me.GetCurrentColumnValue("Gst")

        ' The GST cell is hidden for rows whose Gst is DBNull or zero.
        cellGst.Visible = Not IsDBNull(gst) AndAlso CDec(gst) <> 0D

        Try

            ' A sender that is not an XRTableCell throws here and is caught, leaving the format
            ' unchanged.
            Dim control = CType(sender, XRTableCell)

            If _useForex Then
                control.Summary.FormatString = "{0:0.00}"
            Else
                control.Summary.FormatString = "{0:$0.00}"
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim view = TryCast(Me.GetCurrentRow, System.Data.DataRowView)
        If view IsNot Nothing Then
            ' Total is rebuilt from rate times quantity, rounded to two decimals, and the rate is
            ' then derived back from that rounded total. DebitRate 3.333 and Quantity 3 give
            ' 9.999, stored as "10.00"; 10 / 3 then gives a DebitRate of "3.33".
            view("Total") = CDec(view("DebitRate")) * CDec(view("Quantity"))
            view("Total") = Format(CDec(view("Total")), "0.00")
            view("DebitRate") = CDec(view("Total")) / CDec(view("Quantity"))
            view("DebitRate") = Format(CDec(view("DebitRate")), "0.00")
        End If
    End Sub

    Private Sub lblRowUnitPrice_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblRowUnitPrice.BeforePrint
        Try
            Dim control = CType(sender, XRTableCell)
            ' Text that does not parse as a decimal throws and is caught, so the cell prints its
            ' original text.
            Dim curr = CDec(control.Text)
            If _useForex Then
                control.Text = String.Format("{0:n2}", curr)
            Else
                control.Text = String.Format("{0:c2}", curr)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the total, row total and GST cells; it sets only their summary format,
    ''' with a literal "$" when forex is off.
    ''' </summary>
    Private Sub lblRowTotalPrice_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint, lblRowTotalPrice.BeforePrint, lblGst.BeforePrint
        Try

            Dim control = CType(sender, XRTableCell)

            If _useForex Then

                control.Summary.FormatString = "{0:0.00}"

            Else

                control.Summary.FormatString = "{0:$0.00}"

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared so other reports can fill the same label names from a marketer. Each value is keyed
    ''' by the name of the label it fills.
    ''' </summary>
    Public Shared Sub SetMarketerDetails(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal report As DevExpress.XtraReports.UI.XtraReport, ByVal marketer As BusinessObjects.Marketer)

        Dim orgItems = New Dictionary(Of String, String)

        With marketer
            orgItems.Add("lblOrganisationName", .MarketerDescription)
            orgItems.Add("lblOrganisationPhone", .Phone)
            orgItems.Add("lblOrganisationFax", .Fax)
            orgItems.Add("lblOrganisationEmail", .Email)
            orgItems.Add("lblOrganisationAbnNumber", .AbnNumber)
            orgItems.Add("lblOrganisationGstNumber", .GstNumber)
            ' Splitting with StringSplitOptions.None keeps empty lines, so a blank middle line
            ' leaves its label blank rather than shifting later lines up.
            Dim reportAddressSplit As List(Of String) = .ReportAddress.Split({ControlChars.CrLf}, StringSplitOptions.None).ToList()
            ' Only three address labels exist, so at most three lines are used. Five CRLF-separated
            ' lines fill indexes 0 to 2, and a single line fills only lblOrgAddress1.
            Dim addrLinesCount As Int32 = Math.Min((reportAddressSplit.Count - 1), 2)
            For index As Int32 = 0 To addrLinesCount
                orgItems.Add(String.Format("lblOrgAddress{0}", (index + 1)), reportAddressSplit(index))
            Next
        End With

        For Each kvp In orgItems
            Try
                ' FindControl searches nested bands; a missing label or a control that is not an
                ' XRLabel throws and is skipped, so the remaining labels are still set.
                DirectCast(report.FindControl(kvp.Key, True), DevExpress.XtraReports.UI.XRLabel).Text = kvp.Value
            Catch ex As Exception

            End Try
        Next

    End Sub
End Class
