' Fills a DevExpress consignment note report for one despatch from the rows of its DataTable data
' source and from the despatch business record. The report-wide BeforePrint counts distinct
' pallets and rebinds two cells, and the header's BeforePrint fills organisation, logo and
' marketer details, then destination and source address labels. The address builders share one
' StringBuilder pattern: parts are appended with a trailing space and GetAddressLine flushes and
' empties the builder to produce each line. Only the constructor that takes a despatch id sets the
' id the header needs to open the despatch record.
Option Explicit On

Imports System.Text

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Reporting
Imports DorleZa.Interfaces

Partial Public Class SelriVelConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Designer controls held WithEvents; helper calls below find them by passing each control's
    ''' Name, so renaming a control in the designer keeps these calls working.
    ''' </summary>
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable13 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow34 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell67 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell64 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell68 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell65 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell69 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPalletSpaces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable12 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtInsuranceCompany As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell51 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell53 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtContactDetails As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow32 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Id passed to Despatch.OpenRecord in SetOrganisationDetails; it stays 0 when the
    ''' single-argument constructor is used.
    ''' </summary>
    Private Property despatchId As Integer
    ''' <summary>
    ''' Read from the application registry only by the two-argument constructor, so it stays False
    ''' with the other one.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    ''' <summary>
    ''' Builds the report without a despatch id, leaving despatchId at 0 and the packaging flag at
    ''' False.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' Builds the report for one despatch and caches the registry setting at construction time.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.despatchId = despatchId
        _sysArgs = sysArgs

        ' Must follow the _sysArgs assignment, because the registry lookup is made with _sysArgs.
        showPackagingSummaryOnStandardConsignmentNote = BusinessObjects.Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote

    End Sub

    ''' <summary>
    ''' Runs once per print of the whole report, before any band, so the total and the rebinding are
    ''' done from the full data source.
    ''' </summary>
    Private Sub ConsignmentTransportNote_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
            Handles MyBase.BeforePrint

        'Set total pallets
        Dim rows As EnumerableRowCollection(Of DataRow) = DirectCast(DataSource, DataTable).AsEnumerable
        ' Counts distinct pallet numbers over all rows, not rows: pallet values 1, 1 and 2 across
        ' three lines give a total of 2.
        Dim totalPallets As Integer = (From row In rows Select row.NzInt("PalletNumber")).Distinct.Count
        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, totalPallets.ToString)

        ' Clearing first leaves exactly one Text binding per print; the binding has no data source
        ' of its own, so the field name is resolved against the report's data.
        XrTableCell45.DataBindings.Clear()
        XrTableCell45.DataBindings.Add("Text", Nothing, "BrandDescription")
        XrTableCell30.DataBindings.Clear()
        XrTableCell30.DataBindings.Add("Text", Nothing, "Instructions")

    End Sub

    ''' <summary>
    ''' Runs when the header band prints, so GetCurrentColumnValue in the address methods reads the
    ''' current row of the data source.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
             Handles ReportHeader.BeforePrint

        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()

    End Sub

    ''' <summary>
    ''' Loads the despatch by id, then sets transport-company fields, the logo and marketer details
    ''' from it.
    ''' </summary>
    Private Sub SetOrganisationDetails()

        Dim despatchRecord As New Despatch(_sysArgs)
        Dim despatchMarketer As BusinessObjects.Marketer = Nothing

        ' AndAlso stops Order from being read when the record did not open; in that case
        ' despatchMarketer stays Nothing.
        If despatchRecord.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success AndAlso despatchRecord.Order.MarketerId > 0 Then
            despatchMarketer = despatchRecord.Order.Marketer
        End If

        ' Transport contact and insurer are filled only when a local transport company is linked;
        ' otherwise the fields keep their previous values.
        If despatchRecord.LocalTransportCompanyId > 0 Then
            _transportCompanyContact = despatchRecord.LocalTransportCompany.ContactDetails
            _transportCompanyInsurance = despatchRecord.LocalTransportCompany.InsuranceCompany
        End If

        ' The logo is set only when the registry flag is on: the transport company's own logo is
        ' used when it exists and is marked for despatch documents, otherwise the registry company
        ' logo.
        If Registry.AppReg(_sysArgs).UseSelriVelDocuments Then
            If despatchRecord.LocalTransportCompany.TransportCompanyLogo IsNot Nothing AndAlso despatchRecord.LocalTransportCompany.IncludeLogoOnDispatchDocs Then
                Dim logo As Image = ReportHelper.ByteArrayToImage(despatchRecord.LocalTransportCompany.TransportCompanyLogo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
                End With
            End If
        End If

        ' The marketer passed here may be Nothing, either when the despatch failed to open or when
        ' its order has no positive marketer id.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, despatchMarketer)

    End Sub

    '[SingleDespatch].[DestinationStreetNo]
    '      ,[SingleDespatch].[DestinationRoad]
    '      ,[SingleDespatch].[DestinationSuburb]
    '      ,[SingleDespatch].[DestinationPostCode]
    '      ,[SingleDespatch].[DestinationTown]
    Private Sub SetDestinationAddressDetails()

        Dim destinationAddressLine0 As String = String.Empty
        Dim destinationAddressLine1 As String = String.Empty
        Dim destinationAddressLine2 As String = String.Empty
        Dim destinationAddressLine3 As String = String.Empty
        Dim destinationAddressLine4 As String = String.Empty

        Dim builder As New StringBuilder

        ' A non-empty free-text address takes precedence over the structured destination columns.
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("GardeLinAddress"))) Then
            ' The free-text address is split on carriage return, with or without a following line
            ' feed. Up to five lines are used, extra lines are dropped, and missing lines stay empty.
            Dim addressBuilder As String() = CStr(GetCurrentColumnValue("GardeLinAddress")).Split(New String() {vbCrLf, vbCr}, StringSplitOptions.None)
            If addressBuilder.Count >= 1 Then destinationAddressLine0 = addressBuilder(0)
            If addressBuilder.Count >= 2 Then destinationAddressLine1 = addressBuilder(1)
            If addressBuilder.Count >= 3 Then destinationAddressLine2 = addressBuilder(2)
            If addressBuilder.Count >= 4 Then destinationAddressLine3 = addressBuilder(3)
            If addressBuilder.Count >= 5 Then destinationAddressLine4 = addressBuilder(4)
            lblDestinationAddress0.DataBindings.Clear()
            ReportHelper.SetLabelText(Me, lblDestinationAddress0.Name, destinationAddressLine0)
        Else
            'get destination street no
            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationStreetNo"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationStreetNo"))))
            ' Each part carries a trailing space, so street number 12 and road "Main Rd" give "12
            ' Main Rd " with the final space kept.
            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationRoad"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
            ' GetAddressLine empties the builder, so suburb and post code start a fresh line
            ' instead of following the road.
            destinationAddressLine1 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationSuburb"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationPostCode"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
            destinationAddressLine2 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationTown"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
            destinationAddressLine3 = GetAddressLine(builder)

            destinationAddressLine4 = CStr(GetCurrentColumnValue("DestinationCountry"))
        End If

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, destinationAddressLine1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, destinationAddressLine2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, destinationAddressLine3)
        ReportHelper.SetLabelText(Me, lblDestinationAddress4.Name, destinationAddressLine4)

    End Sub

    '[SingleDespatch].[SourceRoad]
    '      ,[SingleDespatch].[SourceSuburb]
    '      ,[SingleDespatch].[SourcePostCode]
    '      ,[SingleDespatch].[SourceTown]
    Private Sub SetSourceAddressDetails()

        Dim sourceAddressLine0 As String = String.Empty
        Dim sourceAddressLine1 As String = String.Empty
        Dim sourceAddressLine2 As String = String.Empty
        Dim builder As New StringBuilder

        XrTableCell16.DataBindings.Clear()

        ' A stored value of "-1" is handled like an empty address; And evaluates both comparisons,
        ' unlike AndAlso.
        If CStr(GetCurrentColumnValue("ReportAddress")) <> "-1" And Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("ReportAddress"))) Then
            ' Splits on Environment.NewLine only and keeps at most three lines, unlike the
            ' destination split, which also accepts a lone carriage return.
            Dim addressBuilder As String() = CStr(GetCurrentColumnValue("ReportAddress")).Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            ' The heading cell shows the marketer description with a report address and the source
            ' facility description otherwise; the clear above keeps only one of these bindings.
            XrTableCell16.DataBindings.Add("Text", DataSource, "MarketerDescription", "{0}")
            If addressBuilder.Count >= 1 Then sourceAddressLine0 = addressBuilder(0)
            If addressBuilder.Count >= 2 Then sourceAddressLine1 = addressBuilder(1)
            If addressBuilder.Count >= 3 Then sourceAddressLine2 = addressBuilder(2)
        Else
            XrTableCell16.DataBindings.Add("Text", DataSource, "SourceFacilityDescription", "{0}")
            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceRoad"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRoad"))))
            sourceAddressLine0 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceSuburb"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceSuburb"))))
            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourcePostCode"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourcePostCode"))))
            sourceAddressLine1 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceTown"))) Then builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceTown"))))
            sourceAddressLine2 = GetAddressLine(builder)
        End If

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, sourceAddressLine0)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, sourceAddressLine1)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, sourceAddressLine2)

    End Sub

    ''' <summary>
    ''' Returns an empty string for an empty builder; otherwise returns the builder's text and
    ''' clears the builder, so callers can reuse one builder line after line.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String

        Dim addressLine As String = ""

        If builder.Length = 0 Then Return addressLine

        addressLine = builder.ToString
        builder.Clear()
        Return addressLine

    End Function

End Class
