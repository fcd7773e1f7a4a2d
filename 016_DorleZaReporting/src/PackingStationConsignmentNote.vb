' Fills a packing-station consignment note report from a DataTable, one row per packed item, plus
' lookups made through the system arguments given to the constructor. The report-level BeforePrint
' counts distinct pallets and fills the header with either the marketer's details or the
' organisation's details, chosen by a column on the current row. The ReportHeader BeforePrint
' builds the destination and source address blocks and, for chargeable freight, the freight and
' GST amounts. Both address builders reuse one StringBuilder, which GetAddressLine empties between
' lines.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class PackingStationConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTable14 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow35 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable15 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow36 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell66 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell70 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell71 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell72 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell73 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Set once in the constructor and used by every registry, marketer and GST lookup, so a print
    ''' event must not run before construction finishes.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationFax As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationAbnNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell

    Public Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeforePrint
        ' Set total pallets.
        Dim totalPallets = (From row In CType(DataSource, DataTable) Select row.NzStr("PalletNumber")).Distinct().Count()
        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, totalPallets.ToString)
        ' Reads the current row and converts the Object value implicitly to Boolean.
        Dim useMarketerHeaderDetails As Boolean = GetCurrentColumnValue("UseDetailsForDespatchDocuments")
        If useMarketerHeaderDetails Then
            SetMarketerDetails()
        Else
            SetOrganisationDetails()
        End If
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        Call SetDestinationAddressDetails()
        ''setting source details.
        Call SetSourceAddressDetails()
        If GetCurrentColumnValue("ChargeableFreight") Then
            Call SetFreightCharges()
        End If
    End Sub

    Private Sub SetOrganisationDetails()
        ' The logo comes from the registry wrapper, and the shared helper then fills the
        ' organisation's text fields.
        Dim appRegWrapper = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appRegWrapper.CompanyLogo)
        appRegWrapper = Nothing

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
    End Sub

    Private Sub SetMarketerDetails()
        Dim marketerAddress As String = ""
        ' If opening the marketer or reading any field fails, the five text labels are blanked and
        ' the logo is left as it was. marketerAddress then stays "", so only the first address
        ' label is cleared below.
        Try
            Dim _marketer As New Marketer(_sysArgs)
            _marketer.OpenRecord(GetCurrentColumnValue("MarketerId"))
            lblOrganisationName.Text = _marketer.MarketerDescription
            lblOrganisationPhone.Text = _marketer.Phone
            lblOrganisationFax.Text = _marketer.Fax
            lblOrganisationEmail.Text = _marketer.Email
            lblOrganisationAbnNumber.Text = _marketer.AbnNumber
            ' Expects Logo to hold a byte array. A missing logo clears the picture box instead of
            ' keeping the earlier image.
            Dim ms As IO.MemoryStream = If(_marketer.Logo Is Nothing, Nothing, New IO.MemoryStream(CType(_marketer.Logo, Byte())))
            pbCompanyLogo.Image = If(ms Is Nothing, Nothing, Image.FromStream(ms))
            marketerAddress = _marketer.ReportAddress
            _marketer = Nothing
        Catch ex As Exception
            lblOrganisationName.Text = ""
            lblOrganisationPhone.Text = ""
            lblOrganisationFax.Text = ""
            lblOrganisationEmail.Text = ""
            lblOrganisationAbnNumber.Text = ""
        End Try
        Try
            ' Splits on CRLF and keeps empty entries, so blank address lines keep their positions.
            ' Math.Min caps output at three labels: a five-line address fills labels 1 to 3, and a
            ' two-line address fills labels 1 and 2 and leaves label 3 unchanged.
            Dim addresses() As String = marketerAddress.Split(New String() {vbCrLf}, StringSplitOptions.None)
            For ctr As Integer = 0 To Math.Min(addresses.Count - 1, 2)
                ReportHelper.SetLabelText(Me, String.Format("lblOrgAddress{0}", ctr + 1), addresses(ctr))
            Next
        Catch ex As Exception
            ' If anything in the split or label loop throws, all three address labels are cleared.
            For ctr As Integer = 0 To 2
                ReportHelper.SetLabelText(Me, String.Format("lblOrgAddress{0}", ctr + 1), "")
            Next
        End Try
    End Sub


    Private Sub SetDestinationAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressBuilder As New Text.StringBuilder
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationStreetNo")) Then
            addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("DestinationStreetNo")))
        End If
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationRoad")) Then
            addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("DestinationRoad")))
        End If
        ' GetAddressLine clears the builder, so the suburb and city parts start on a fresh line
        ' instead of being appended after the road.
        addressLine1 = GetAddressLine(addressBuilder)
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationSuburb")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("DestinationSuburb")))
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationCity")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("DestinationCity")))
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationPostCode")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("DestinationPostCode")))
        addressLine2 = GetAddressLine(addressBuilder)
        ' The country is copied without the empty check applied to the other parts.
        addressLine3 = GetCurrentColumnValue("DestinationCountry")
        'Set address labels
        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, addressLine3)

    End Sub


    ''' <summary>
    ''' Mirrors SetDestinationAddressDetails, reading the Source columns into the source labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressBuilder As New Text.StringBuilder
        'Build first address line.
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceStreetNo")) Then
            addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("SourceStreetNo")))
        End If
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceRoad")) Then
            addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("SourceRoad")))
        End If
        addressLine1 = GetAddressLine(addressBuilder)
        ''Build second address line
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceSuburb")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("SourceSuburb")))
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceCity")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("SourceCity")))
        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourcePostCode")) Then addressBuilder.Append(String.Format("{0} ", GetCurrentColumnValue("SourcePostCode")))
        addressLine2 = GetAddressLine(addressBuilder)
        ''Build third line address
        addressLine3 = GetCurrentColumnValue("SourceCountry")
        'Set address labels
        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, addressLine3)

    End Sub

    ''' <summary>
    ''' Returns the builder's text and empties the builder, so a caller can reuse one builder for
    ''' consecutive lines. An empty builder returns "" and is left as it is.
    ''' </summary>
    Private Function GetAddressLine(builder As Text.StringBuilder) As String
        Dim buildValue As String = ""
        If builder.Length = 0 Then Return buildValue
        buildValue = builder.ToString
        builder.Clear()
        Return buildValue
    End Function

    Private Sub SetFreightCharges()
        ' The cost is read from the current row and converted implicitly to Decimal.
        Dim freightCost As Decimal = GetCurrentColumnValue("TransportCost")
        'Applicable GST rate
        Dim gstRate As Decimal = BusinessObjects.GSTRate.GetGSTRate(GetCurrentColumnValue("DespatchDate"), _sysArgs)
        ' Both labels are written only when cost and rate are both positive. Otherwise both labels
        ' keep whatever text they already had.
        If freightCost > 0 And gstRate > 0 Then
            ReportHelper.SetLabelText(Me, lblFreightCharges.Name, freightCost.ToString)
            ' The rate is a percentage rounded to cents with Math.Round's default to-even rule. A
            ' cost of 100 at 10 gives 10.00, and a cost of 12.25 at 10 gives 1.225, which rounds
            ' to 1.22.
            Dim gst As Decimal = Math.Round(freightCost * (gstRate / 100), 2)
            ReportHelper.SetLabelText(Me, lblGst.Name, gst.ToString)
        End If
    End Sub

End Class
