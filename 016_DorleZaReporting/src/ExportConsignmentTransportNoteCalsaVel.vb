' Prints a consignment transport note for one despatch as a DevExpress report whose DataSource is
' a DataTable of despatch rows. The constructor stores the system arguments, the despatch id and a
' registry flag, and the print-time handlers read them. The report-level BeforePrint writes the
' distinct pallet count. The header handler fills the logo, organisation or marketer details, both
' addresses, freight charges and the order comment. The footer handler attaches subreports and
' shows pallet and handling-unit summaries only when the flag is set.
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ExportConsignmentTransportNoteCalsaVel
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell83 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell84 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell85 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell86 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell87 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell78 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell82 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell81 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell80 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell79 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgAddress As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Used to open the Despatch record and to load the summary data; it stays 0 when the
    ''' one-argument constructor is used.
    ''' </summary>
    Private Property despatchId As Integer
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Read once at construction, so a registry change made after the report is built is not seen;
    ''' it stays False with the one-argument constructor, which hides both summaries in the footer.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs
        showPackagingSummaryOnStandardConsignmentNote = Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote
    End Sub

    ''' <summary>
    ''' DirectCast requires DataSource to be a DataTable; any other type throws here.
    ''' </summary>
    Private Sub ConsignmentTransportNote_BeforePrint(ByVal sender As System.Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint

        Dim table As DataTable = DirectCast(Me.DataSource, DataTable)

        ' Counts distinct NzInt results of PalletNumber, so rows with pallets 1, 1, 2 and 3 give
        ' 3.
        Dim palletCount As Integer = (From row In table Select row.NzInt("PalletNumber")).Distinct.Count

        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, palletCount.ToString())

    End Sub

    ''' <summary>
    ''' Runs organisation, destination and source setup in that order, adds freight only when
    ''' ChargeableFreight is true, and then takes the comment from the order on the first data row.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint

        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()

        ' CBool needs the column to hold a value convertible to Boolean.
        Dim chargeableFreight As Boolean = CBool(GetCurrentColumnValue("ChargeableFreight"))

        If chargeableFreight Then
            SetFreightCharges()
        End If

        Dim dt As DataTable = CType(Me.DataSource, DataTable)

        ' Only row 0's OrderId is used; with an empty table, or when opening the order fails,
        ' txtComment keeps its existing text.
        If dt.Rows.Count > 0 Then
            Dim salesOrder As New Order

            If salesOrder.OpenRecord(dt.Rows(0)("OrderId")).Result = IMethodResult.MethodResultStatus.Success Then txtComment.Text = salesOrder.Comment
        End If

    End Sub


    ''' <summary>
    ''' Chooses between registry branding and marketer branding for the logo, address and phone of
    ''' the header.
    ''' </summary>
    Private Sub SetOrganisationDetails()

        Dim despatchRecord As New Despatch(_sysArgs)
        Dim orderMarketer As Marketer = Nothing

        ' orderMarketer is set only when the despatch opens and its order has a MarketerId above
        ' 0; otherwise it stays Nothing.
        If despatchRecord.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success Then
            If despatchRecord.Order.MarketerId > 0 Then
                orderMarketer = despatchRecord.Order.Marketer
            End If
        End If

        ' Marketer branding is used only when the registry enables marketers, the order has a
        ' marketer id above 0 and that marketer is flagged for despatch documents; any other
        ' combination falls back to the registry logo and organisation address.
        If Not (Registry.AppReg(_sysArgs).UseMarketer And despatchRecord.Order.MarketerId > 0 And
                despatchRecord.Order.Marketer.UseDetailsForDespatchDocuments) Then

            With Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
                SetOrganisationsDetails()
            End With

        Else
            ' A marketer without logo bytes still supplies the address and phone, but the logo
            ' picture box is cleared to Nothing.
            Dim logoBytes As Byte() = despatchRecord.Order.Marketer.Logo
            If logoBytes IsNot Nothing Then
                Dim logo As System.Drawing.Image = ReportHelper.ByteArrayToImage(logoBytes)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
                SetMarketerDetails(orderMarketer)
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                    SetMarketerDetails(orderMarketer)
                End With
            End If

        End If

    End Sub

    Private Sub SetDestinationAddressDetails()

        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressLine4 As String = String.Empty

        Dim addressBuilder As New Text.StringBuilder

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationStreetNo"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationRoad"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
        End If

        addressLine1 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationSuburb"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
        End If

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationPostCode"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
        End If

        addressLine2 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationTown"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
        End If

        addressLine3 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationCountry"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationCountry"))))
        End If

        addressLine4 = GetAddressLine(addressBuilder)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, addressLine3)
        ReportHelper.SetLabelText(Me, lblDestinationAddress4.Name, addressLine4)

    End Sub

    ''' <summary>
    ''' Same four-line assembly as the destination address, reading the Source columns and writing
    ''' the lblSourceAddress labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()

        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressLine4 As String = String.Empty

        Dim addressBuilder As New Text.StringBuilder

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceStreetNo"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceRoad"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRoad"))))
        End If

        addressLine1 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceSuburb"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceSuburb"))))
        End If

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourcePostCode"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourcePostCode"))))
        End If

        addressLine2 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceTown"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceTown"))))
        End If

        addressLine3 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceCountry"))) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceCountry"))))
        End If

        addressLine4 = GetAddressLine(addressBuilder)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, addressLine3)
        ReportHelper.SetLabelText(Me, lblSourceAddress4.Name, addressLine4)

    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears the builder, so the next line starts empty; an empty
    ''' builder yields "".
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As System.Text.StringBuilder) As String

        Dim line As String = ""

        If builder.Length = 0 Then Return line

        line = builder.ToString()

        builder.Clear()

        Return line

    End Function

    ''' <summary>
    ''' Writes the charge to lbl4 and the tax to lbl5 only when both TransportCost and the GST rate
    ''' for the despatch date are positive; otherwise neither label is touched. For example, 150 at
    ''' 10 % gives 15.00. Decimal.Round defaults to banker's rounding, so a raw tax of 0.125 becomes
    ''' 0.12.
    ''' </summary>
    Private Sub SetFreightCharges()

        Dim freightCharge As Decimal = CType(GetCurrentColumnValue("TransportCost"), Decimal)
        Dim gstPercentage As Decimal = GSTRate.GetGSTRate(CDate(GetCurrentColumnValue("DespatchDate")), _sysArgs)

        If freightCharge > 0 And gstPercentage > 0 Then
            ReportHelper.SetLabelText(Me, lbl4.Name, freightCharge.ToString())

            Dim taxAmount As Decimal

            taxAmount = Decimal.Round(freightCharge * (gstPercentage / 100), 2)

            ReportHelper.SetLabelText(Me, lbl5.Name, taxAmount.ToString())

        End If

    End Sub

    ''' <summary>
    ''' The pack-type and pallet-type subreports share the main report's DataTable, while the two
    ''' summaries load their own data by despatchId.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim packTypeReport As New DeliveryDocketPackTypeSubreport()
        packTypeReport.DataSource = DirectCast(Me.DataSource, DataTable)
        subPackType.ReportSource = packTypeReport

        Dim palletTypeReport As New DeliveryDocketPalletTypeSubReport()
        palletTypeReport.DataSource = DirectCast(Me.DataSource, DataTable)
        subPalletType.ReportSource = palletTypeReport

        If showPackagingSummaryOnStandardConsignmentNote Then

            Dim despatchRecord As New Despatch(_sysArgs)

            Dim palletSummary As New DespatchPalletSummary
            Dim palletData As DataTable = despatchRecord.GetDespatchPalletDatasource(despatchId)
            palletSummary.DataSource = palletData
            ' ConsignmentNoteChange is given the same table that was just assigned as the
            ' DataSource, before the summary is attached to its subreport control.
            palletSummary.ConsignmentNoteChange(palletData)
            srPalletSummary.ReportSource = palletSummary

            Dim handlingUnitSummary As New DespatchHandlingUnitSummary
            Dim handlingUnitData As DataTable = despatchRecord.GetDespatchHandlingUnitDatasource(despatchId)
            handlingUnitSummary.DataSource = handlingUnitData
            handlingUnitSummary.ConsignmentNoteChange(handlingUnitData)
            srHandlingUnitSummary.ReportSource = handlingUnitSummary

        Else

            ' Hiding both summary subreport controls here keeps them from printing when the flag
            ' is off.
            srPalletSummary.Visible = False
            srHandlingUnitSummary.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Needs a non-Nothing marketer, because the With block reads its members. The address is
    ''' appended to the label's existing text, while the phone replaces it. For example, "1 Main St"
    ''' and "Town" separated by CRLF become "1 Main St Town ".
    ''' </summary>
    Private Sub SetMarketerDetails(ByVal orderMarketer As Marketer)

        With orderMarketer

            ' Every CRLF-separated address line is appended, in order.
            For Each addressLine In .ReportAddress.Split(New String() {vbCrLf}, StringSplitOptions.None)
                lblOrgAddress.Text += String.Format("{0} ", addressLine)
            Next

            lblOrgPhone.Text = String.Format("Ph: {0} ", .Phone)

        End With

    End Sub

    ''' <summary>
    ''' Called only from SetOrganisationDetails on the registry branch. It appends the three
    ''' registry address parts separated by single spaces and replaces the phone text.
    ''' </summary>
    Private Sub SetOrganisationsDetails()

        With Registry.AppReg(_sysArgs)

            ' Because += is used, any text already in lblOrgAddress stays in front of the
            ' organisation address.
            lblOrgAddress.Text += String.Format("{0} {1} {2}", .OrganisationAddressOne, .OrganisationAddressTwo, .OrganisationAddressThree)
            lblOrgPhone.Text = String.Format("Ph: {0} ", .OrganisationPhone)

        End With

    End Sub

End Class
