' Fills in a sales invoice report as DevExpress raises each band's BeforePrint event. The page
' header shows the logo and organisation details. Each GroupHeader3 line sums matching quantities
' from the data table, prices them and adds GST at a rate cached per invoice date. The line values
' feed two running totals. The document's BeforePrint clears those totals, so they must be reset
' before any line prints. The footer then shows the totals, the organisation's address and bank
' details, and a due date.
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core

Partial Public Class DalrovelSalesInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationAbnNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGstTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell54 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblInvoiceTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell50 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDue As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell58 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFtOrganisationName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFtOrgAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFtOrgAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFtOrgAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTablewRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblFtBankDetails As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGSTPercent As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblValue As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblBillToAddress As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipToAddress As DevExpress.XtraReports.UI.XRTableCell


    ''' <summary>
    ''' Passed to every registry read, GST rate lookup and entity lookup in the class.
    ''' </summary>
    Private ReadOnly _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Holds the rate for the date in _gstDate; _gstDate stays Nothing until the first line loads a
    ''' rate.
    ''' </summary>
    Private _gstPercent As Decimal
    Private _gstDate As Date?
#Region "Constructor"
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
        ' _gstPercent is loaded per invoice date by LoadGstPercent before each line uses it.
    End Sub
#End Region

#Region "Reporting"
    ''' <summary>
    ''' Sets the header picture from the registry logo, then lets ReportHelper fill the organisation
    ''' fields.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        Dim reg = AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, reg.CompanyLogo)
        reg = Nothing


        ReportHelper.SetOrganisationDetails(_sysArgs, Me) 'sets FULL tab org details
    End Sub

    ''' <summary>
    ''' Runs at the start of each document generation, so regenerating the same report instance does
    ''' not add lines onto the previous run's totals.
    ''' </summary>
    Private Sub ResetTotals_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        _valueTotal = 0
        _gstTotal = 0
    End Sub

    ''' <summary>
    ''' Caches the rate per date; consecutive lines with the same invoice date skip the registry and
    ''' rate lookups. The date is recorded before the GST mode check, so in no-GST mode the cached
    ''' rate for that date stays 0.
    ''' </summary>
    Private Sub LoadGstPercent(invDate As Date)
        If _gstDate.HasValue AndAlso _gstDate.Value = invDate Then Return
        _gstDate = invDate
        _gstPercent = 0
        If AppReg(_sysArgs).GSTMode = DorleZa.Interfaces.EnumGSTMode.eNoGST Then Return
        ' Both period bounds are inclusive, so an invoice dated on the first day of a rate
        ' period gets that period's rate.
        _gstPercent = GSTRate.GetGSTRate(invDate, _sysArgs)
    End Sub

    ''' <summary>
    ''' These totals are cleared each time the document is generated. They cover every row printed
    ''' in that generation and are shown in the footer.
    ''' </summary>
    Private _valueTotal As Decimal
    Private _gstTotal As Decimal
    ''' <summary>
    ''' Runs after the lines, so the two totals it prints already include every line printed in this
    ''' generation.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim reg = AppReg(_sysArgs)
        lblFtOrganisationName.Text = reg.OrganisationName
        lblFtBankDetails.Text = reg.BankDetails
        lblFtOrgAddress1.Text = reg.OrganisationAddressOne

        ' Skips blank address lines so that filled lines move up. For example, if line two is
        ' blank and line three is filled, line three prints in lblFtOrgAddress2.
        Dim addList = New List(Of String)
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressTwo) Then addList.Add(reg.OrganisationAddressTwo)
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressThree) Then addList.Add(reg.OrganisationAddressThree)
        If addList.Count > 0 Then lblFtOrgAddress2.Text = addList(0)
        If addList.Count > 1 Then lblFtOrgAddress3.Text = addList(1)
        reg = Nothing

        ' The totals sum the unrounded line values, so a total can differ by a cent from adding up
        ' the rounded figures printed on the lines.
        lblGstTotal.Text = _gstTotal.ToString("n2")
        lblInvoiceTotal.Text = _valueTotal.ToString("n2")

        ' The due date counts NumberOfDays from the invoice date. With FromEndOfMonth set, it
        ' counts from the day after LastDayOfMonth instead. For example, if LastDayOfMonth gives
        ' 31 March, 30 days counts from 1 April to 1 May. Without the flag, a 15 March invoice is
        ' due 14 April.
        Dim sinvDate = CDate(GetCurrentColumnValue("SalesInvoiceDate"))
        If CBool(GetCurrentColumnValue("FromEndOfMonth")) Then sinvDate = sinvDate.LastDayOfMonth.AddDays(1)
        Dim daysToAdd As Integer = GetCurrentColumnValue("NumberOfDays")
        sinvDate = sinvDate.AddDays(daysToAdd)
        lblDue.Text = sinvDate.ToString("d")
    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader3.BeforePrint
        ' Line value is the group's summed quantity times unit price. For example, 10 at 2.50 is
        ' 25.00, and at a 10 percent rate GST adds 2.50 for 27.50.
        Dim code = GetCurrentColumnValue("ProductCode"), desc = GetCurrentColumnValue("ProductDescription")
        Dim price = GetCurrentColumnValue("PricePerUnit"), gstApplicable = GetCurrentColumnValue("GSTApplicable")
        ' Sums Quantity over every row of the whole DataTable that matches all four fields, not
        ' only the rows in the current group. DataSource must be a DataTable for this cast to
        ' succeed.
        Dim qty = CType(DataSource, DataTable).AsEnumerable().Where(Function(r) Equals(r("ProductCode"), code) AndAlso Equals(r("ProductDescription"), desc) AndAlso Equals(r("PricePerUnit"), price) AndAlso Equals(r("GSTApplicable"), gstApplicable)).Sum(Function(r) CDec(r("Quantity")))
        Dim val = qty * CDec(price)
        Dim gst = 0D
        ' Called before the GST branch, so the cached date follows every line, including lines
        ' without GST.
        LoadGstPercent(CDate(GetCurrentColumnValue("SalesInvoiceDate")))
        If CBool(gstApplicable) Then
            lblGSTPercent.Text = String.Format("{0}", _gstPercent)
            ' GST is taken from the pre-GST value. The printed line value and _valueTotal
            ' therefore include GST, while _gstTotal holds only the GST part.
            gst = val * (_gstPercent / 100)
            val += gst
        Else
            lblGSTPercent.Text = "0"
        End If
        lblValue.Text = val.ToString("n2")
        _valueTotal += val
        _gstTotal += gst
    End Sub

    ''' <summary>
    ''' Builds the ship-to address from the current row and copies it to bill-to. Bill-to is
    ''' replaced only when the entity opens and has an invoice address.
    ''' </summary>
    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
        ' Street number and road are joined by a space, so the line is a lone space when both are
        ' empty.
        Dim trueStreetAddress = String.Format("{0} {1}", GetCurrentColumnValue("StreetNumber"), GetCurrentColumnValue("StreetRoad"))
        Dim sep = GetSeparator(GetCurrentColumnValue("Region"), GetCurrentColumnValue("PostalCode"))
        Dim postalAddress = String.Format("{0}{2}{1}", GetCurrentColumnValue("Region"), GetCurrentColumnValue("PostalCode"), sep)

        sep = GetSeparator(GetCurrentColumnValue("CityTown"), GetCurrentColumnValue("Country"))
        Dim cityCountry = String.Format("{0}{2}{1}", GetCurrentColumnValue("CityTown"), GetCurrentColumnValue("Country"), sep)

        ' Always three lines joined by vbNewLine; an empty part leaves an empty line rather than
        ' being dropped.
        lblShipToAddress.Text = String.Format("{1}{0}{2}{0}{3}", vbNewLine, trueStreetAddress, postalAddress, cityCountry)


        'bill to address
        lblBillToAddress.Text = lblShipToAddress.Text


        ' If the record fails to open, bill-to keeps the ship-to text.
        Dim ent As New Entity(_sysArgs)
        Dim mrEnt = ent.OpenRecord(CInt(GetCurrentColumnValue("EntityId")))
        If mrEnt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eSuccess Then
            Dim inv = From x In ent.EntityAddresss Where x.IsInvoiceAddress

            ' The query is evaluated once for the count and again for FirstOrDefault. When there
            ' are several invoice addresses, the first in collection order is used.
            If inv.Count > 0 Then
                Dim invAdd = inv.FirstOrDefault
                trueStreetAddress = String.Format("{0} {1}", invAdd.StreetNumber, invAdd.StreetRoad)
                sep = GetSeparator(invAdd.Region, invAdd.PostalCode)
                postalAddress = String.Format("{0}{2}{1}", invAdd.Region, invAdd.PostalCode, sep)

                sep = GetSeparator(invAdd.CityTown, invAdd.Country)
                cityCountry = String.Format("{0}{2}{1}", invAdd.CityTown, invAdd.Country, sep)

                lblBillToAddress.Text = String.Format("{1}{0}{2}{0}{3}", vbNewLine, trueStreetAddress, postalAddress, cityCountry)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a comma only when both parts have text. For example, "NSW" and "2000" give "NSW,
    ''' 2000", while "NSW" and an empty code give "NSW".
    ''' </summary>
    Private Function GetSeparator(value1 As String, value2 As String) As String
        If String.IsNullOrWhiteSpace(value1) OrElse String.IsNullOrWhiteSpace(value2) Then
            Return ""
        Else
            Return ", "
        End If
    End Function
#End Region


End Class
