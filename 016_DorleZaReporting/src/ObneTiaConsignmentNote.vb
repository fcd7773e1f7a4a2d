' Prints a consignment note for one despatch as a DevExpress report bound to a DataTable of rows.
' The report-wide BeforePrint counts distinct pallets, rebinds two cells and sets the barcode. The
' report header's BeforePrint then fills the logo, marketer details and the source and destination
' address lines from the current row. The footer attaches the pack-type and pallet-type
' subreports, plus pallet and handling-unit summaries when the registry flag allows. The page
' footer prints transport-company contact and insurance text that SetOrganisationDetails stored in
' fields, so it relies on the header having run first.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Partial Public Class ObneTiaConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents subPalletType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subPackType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents txtInsuranceCompany As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell51 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell53 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtContactDetails As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DeliveryDocketDataSource2 As DeliveryDocketDataSource
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents CNBarcode As DevExpress.XtraReports.UI.XRBarCode

    ''' <summary>
    ''' Passed to Despatch and Registry.AppReg on every lookup; both constructors store it.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Opens the despatch record and loads the summary tables; stays 0 when the one-argument
    ''' constructor is used.
    ''' </summary>
    Private Property despatchId As Integer
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs

    End Sub

    Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs
        ' Read once at construction, so a later registry change does not affect a report already
        ' created; the one-argument constructor leaves it False, which hides the summaries.
        Me.showPackagingSummaryOnStandardConsignmentNote = Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Filled only in SetOrganisationDetails and read in PageFooter_BeforePrint; both stay Nothing
    ''' when the despatch has no local transport company.
    ''' </summary>
    Dim _transportCompanyContact As String
    Dim _transportCompanyInsurance As String

    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

        ' The cast requires DataSource to be a DataTable; any other source throws
        ' InvalidCastException here.
        Dim tbl As System.Data.EnumerableRowCollection(Of DataRow) = CType(Me.DataSource, System.Data.DataTable).AsEnumerable
        ' Rows sharing a pallet number count once, e.g. PalletNumber values 1, 1, 2, 3 give a
        ' total of 3.
        Dim total As Integer = tbl.Select(Function(row) row.NzInt("PalletNumber")).Distinct.Count
        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, total.ToString)

        ' Clearing before Add stops bindings from piling up if the event fires again; the Nothing
        ' source leaves the field to resolve against the report's own data.
        XrTableCell45.DataBindings.Clear()
        XrTableCell45.DataBindings.Add("Text", Nothing, "BrandDescription")
        XrTableCell30.DataBindings.Clear()
        XrTableCell30.DataBindings.Add("Text", Nothing, "Instructions")
        ' The barcode is "FF" plus the current row's order number, e.g. order 1234 encodes as
        ' FF1234.
        CNBarcode.Text = "FF" & CStr(Me.GetCurrentColumnValue("OrderNumber"))
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        ' SetOrganisationDetails runs first because it stores the transport-company text the page
        ' footer prints later.
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()
    End Sub

    ''' <summary>
    ''' Chooses the logo in order of precedence: the order's marketer when marketers are enabled and
    ''' that marketer is flagged for despatch documents, else the source facility when it is
    ''' flagged, else the registry's company logo.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Dim currentDespatch As New Despatch(_sysArgs)
        Dim orderMarketer As Marketer = Nothing
        ' A marketer is taken only when the record opens successfully and the order has a positive
        ' MarketerId; otherwise orderMarketer stays Nothing.
        If currentDespatch.OpenRecord(Me.despatchId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            If currentDespatch.Order.MarketerId > 0 Then
                orderMarketer = currentDespatch.Order.Marketer
            End If
        End If
        If currentDespatch.LocalTransportCompanyId > 0 Then
            _transportCompanyContact = currentDespatch.LocalTransportCompany.ContactDetails
            _transportCompanyInsurance = currentDespatch.LocalTransportCompany.InsuranceCompany
        End If
        If Registry.AppReg(_sysArgs).UseMarketer AndAlso orderMarketer IsNot Nothing AndAlso orderMarketer.UseDetailsForDespatchDocuments Then
            If currentDespatch.Order.Marketer.Logo IsNot Nothing Then
                Dim marketerLogo As Image = ReportHelper.ByteArrayToImage(currentDespatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, marketerLogo)
            Else
                ' A flagged marketer without a logo gets an empty picture box, because Nothing is
                ' assigned here and the registry logo is not used.
                With Registry.AppReg(_sysArgs)
                    Dim companyLogo As Image = Nothing
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, companyLogo)

                End With
            End If
        ElseIf currentDespatch.SourceFacility.UseDetailsForDocs Then
            If currentDespatch.SourceFacility.Logo IsNot Nothing Then
                Dim companyLogo As Image = ReportHelper.ByteArrayToImage(currentDespatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, companyLogo)
            Else
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        Else
            With Registry.AppReg(_sysArgs)
                Dim companyLogo As Image = .CompanyLogo
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, companyLogo)

            End With
        End If

        ' Receives Nothing when no marketer was found, so it must handle the no-marketer case.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, orderMarketer)

    End Sub

    ''' <summary>
    ''' Builds up to five destination lines, either from a free-text address or from the separate
    ''' destination columns, and writes lines two to five into lblDestinationAddress1 to
    ''' lblDestinationAddress4.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim Address1 As String = String.Empty
        Dim Address2 As String = String.Empty
        Dim Address3 As String = String.Empty
        Dim Address4 As String = String.Empty
        Dim Address5 As String = String.Empty
        Dim builder As New System.Text.StringBuilder

        ' When set, GardeLinAddress is split on carriage return, with or without a following line
        ' feed. Lines after the fifth are ignored.
        If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("GardeLinAddress")) Then
            ' For example "12 Main Rd" + vbCrLf + "Springfield" gives Address1 "12 Main Rd" and
            ' Address2 "Springfield", and the other lines stay empty.
            Dim addressDelimitedArray As String() = CStr(Me.GetCurrentColumnValue("GardeLinAddress")).Split(New String() {vbCrLf, vbCr}, StringSplitOptions.None)

            If addressDelimitedArray.Count >= 1 Then
                Address1 = addressDelimitedArray(0)
            End If
            If addressDelimitedArray.Count >= 2 Then
                Address2 = addressDelimitedArray(1)
            End If
            If addressDelimitedArray.Count >= 3 Then
                Address3 = addressDelimitedArray(2)
            End If
            If addressDelimitedArray.Count >= 4 Then
                Address4 = addressDelimitedArray(3)
            End If
            If addressDelimitedArray.Count >= 5 Then
                Address5 = addressDelimitedArray(4)
            End If
            ' The designer binding is removed so the first address line set next is not replaced
            ' by bound data; in the other branch lblDestinationAddress0 keeps its binding.
            lblDestinationAddress0.DataBindings.Clear()
            ReportHelper.SetLabelText(Me, lblDestinationAddress0.Name, Address1)
        Else
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationStreetNo")) Then
                ' Each part keeps a trailing space, e.g. StreetNo "12" and Road "Main Rd" give "12
                ' Main Rd ".
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationStreetNo"))))
            End If
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationRoad")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationRoad"))))
            End If
            ' GetAddressLine empties the builder, so the suburb and post code start a fresh line.
            Address2 = GetAddressLine(builder)
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationSuburb")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationSuburb"))))
            End If
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationPostCode")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationPostCode"))))
            End If
            Address3 = GetAddressLine(builder)
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationTown")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationTown"))))
            End If
            Address4 = GetAddressLine(builder)
            ' The country is used as stored, without the trailing space added to the other parts.
            Address5 = Me.GetCurrentColumnValue("DestinationCountry")
        End If
        ' The label index is one lower than the variable index because Address1 only goes to
        ' lblDestinationAddress0 in the free-text branch.
        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, Address2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, Address3)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, Address4)
        ReportHelper.SetLabelText(Me, lblDestinationAddress4.Name, Address5)
    End Sub

    ''' <summary>
    ''' Writes three source address lines and binds the header cell to the marketer or source
    ''' facility description, depending on whether ReportAddress holds a custom address.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim Address1 As String = String.Empty
        Dim Address2 As String = String.Empty
        Dim Address3 As String = String.Empty
        Dim builder As New System.Text.StringBuilder

        ' Cleared first so each header print adds exactly one binding to this cell.
        XrTableCell16.DataBindings.Clear()

        ' A value of "-1" or an empty value means there is no custom address. The split uses
        ' Environment.NewLine, unlike the destination split, so only that platform's line break
        ' separates lines.
        If CStr(Me.GetCurrentColumnValue("ReportAddress")) <> "-1" And Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("ReportAddress")) Then
            Dim addressDelimitedArray As String() = CStr(Me.GetCurrentColumnValue("ReportAddress")).Split({System.Environment.NewLine}, StringSplitOptions.None)
            XrTableCell16.DataBindings.Add("Text", Me.DataSource, "MarketerDescription", "{0}")
            If addressDelimitedArray.Count >= 1 Then
                Address1 = addressDelimitedArray(0)
            End If
            If addressDelimitedArray.Count >= 2 Then
                Address2 = addressDelimitedArray(1)
            End If
            If addressDelimitedArray.Count >= 3 Then
                Address3 = addressDelimitedArray(2)
            End If
        Else
            XrTableCell16.DataBindings.Add("Text", Me.DataSource, "SourceFacilityDescription", "{0}")
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceRoad")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRoad"))))
            End If
            ' The road alone forms the first line; there is no street number here, unlike the
            ' destination address.
            Address1 = GetAddressLine(builder)

            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceSuburb")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceSuburb"))))
            End If
            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourcePostCode")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourcePostCode"))))
            End If
            Address2 = GetAddressLine(builder)

            If Not System.String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceTown")) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceTown"))))
            End If
            Address3 = GetAddressLine(builder)
        End If
        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, Address1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, Address2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, Address3)
    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears it so the caller can reuse it for the next line; an
    ''' empty builder gives "".
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As Text.StringBuilder) As String
        Dim line As String = ""
        If builder.Length = 0 Then
            Return line
        Else
            line = builder.ToString
            builder.Clear()
            Return line
        End If
    End Function

    ''' <summary>
    ''' New subreport instances share the main report's data source and are attached each time the
    ''' footer prints.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim subreport1 As New DeliveryDocketPackTypeSubreport
        subreport1.DataSource = Me.DataSource
        Me.subPackType.ReportSource = subreport1
        Dim subReportPallet As New DeliveryDocketPalletTypeSubReport
        subReportPallet.DataSource = Me.DataSource
        Me.subPalletType.ReportSource = subReportPallet

        If Me.showPackagingSummaryOnStandardConsignmentNote Then
            Dim rptSub As New DespatchPalletSummary
            ' The pallet and handling-unit tables are loaded separately by despatch id instead of
            ' coming from the main data source; ConsignmentNoteChange receives the same pallet
            ' table just assigned.
            Dim palletTbl = New Despatch(_sysArgs).GetDespatchPalletDatasource(Me.despatchId)
            rptSub.DataSource = palletTbl
            rptSub.ConsignmentNoteChange(palletTbl)
            Me.srPalletSummary.ReportSource = rptSub

            Dim rptSubHandlingUnit As New DespatchHandlingUnitSummary
            Dim handlingUnitTbl = New Despatch(_sysArgs).GetDespatchHandlingUnitDatasource(Me.despatchId)
            rptSubHandlingUnit.DataSource = handlingUnitTbl
            Me.srHandlingUnitSummary.ReportSource = rptSubHandlingUnit

        Else
            ' With the flag off, the summary subreports are hidden rather than left without a
            ' source.
            Me.srPalletSummary.Visible = False
            Me.srHandlingUnitSummary.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Copies the values stored by SetOrganisationDetails on every page; they are Nothing when the
    ''' despatch had no local transport company.
    ''' </summary>
    Private Sub PageFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint
        Me.txtContactDetails.Text = _transportCompanyContact
        Me.txtInsuranceCompany.Text = _transportCompanyInsurance
    End Sub


End Class
