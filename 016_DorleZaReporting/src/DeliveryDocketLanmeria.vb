' Fills a DevExpress delivery docket report for one despatch. When the report header prints, it
' sets the logo, the marketer details and the destination and source address cells from the
' despatch record, the registry settings and the current row's columns. When the report footer
' prints, it loads the pallet and handling-unit subreports with tables fetched for the same
' despatch id. Only the two-argument constructor sets that id; otherwise it stays 0 and every
' lookup uses 0.
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Classes
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports System.Text

Partial Public Class DeliveryDocketLanmeria
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblDestinationAddress0 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress3 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Passed to every Despatch and Registry.AppReg call, so all lookups share the same system
    ''' context.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Read by SetOrganisationDetails and ShowPackagingSummaryInfomation; it defaults to 0 when the
    ''' one-argument constructor is used.
    ''' </summary>
    Private Property despatchId As Integer

    ''' <summary>
    ''' Leaves despatchId at 0, so OpenRecord and both subreport queries run with id 0.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        Me.InitializeComponent()
        Me._sysArgs = sysArgs
    End Sub

    Public Sub New(sysArgs As ISystemArguments, despatchId As Integer)
        Me.InitializeComponent()
        Me.despatchId = despatchId
        Me._sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Runs the three setters in a fixed order; the two address setters read the report's current
    ''' row values at the moment the header prints.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()
    End Sub

    Private Sub SetOrganisationDetails()
        Dim desp As Despatch = New Despatch(_sysArgs)
        Dim orderMarketer As Marketer = Nothing

        ' AndAlso stops Marketer being read when MarketerId is 0; orderMarketer stays Nothing
        ' unless the record opened and has a marketer.
        If desp.OpenRecord(Me.despatchId).Result = IMethodResult.MethodResultStatus.Success AndAlso desp.Order.MarketerId > 0 Then orderMarketer = desp.Order.Marketer

        ' Set Logo

        If Registry.AppReg(_sysArgs).UseMarketer = True And desp.Order.MarketerId > 0 And desp.Order.Marketer.UseDetailsForDespatchDocuments Then

            ' Get the Marketer's Logo to display on the report.
            If desp.Order.Marketer.Logo Is Nothing = False Then
                ' The record has a logo so display it.
                Dim logo As Image = ReportHelper.ByteArrayToImage(desp.Order.Marketer.Logo)
                ' The marketer logo is used only when the registry enables marketers, the order
                ' has one, and that marketer is flagged for despatch documents; a marketer without
                ' a logo clears the picture box instead.
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, logo)
            Else
                Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, Nothing)

            End If

        Else

            ' Reached when the marketer branch is not taken; the source facility's logo is used if
            ' that facility is flagged for documents, and Nothing clears the box when it has no
            ' logo.
            If desp.SourceFacility.UseDetailsForDocs Then

                If desp.SourceFacility.Logo Is Nothing = False Then

                    Dim logo As Image = ReportHelper.ByteArrayToImage(desp.SourceFacility.Logo)
                    ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, logo)
                Else
                    ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, Nothing)
                End If

            Else
                ' The last fallback is the company logo held in the registry, passed straight
                ' through as the image.
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, Registry.AppReg(_sysArgs).CompanyLogo)
            End If

        End If

        ' orderMarketer may be Nothing here, for example when the order's MarketerId is 0.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, orderMarketer)

    End Sub

    ''' <summary>
    ''' Get Destination AddressDetails
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDestinationAddressDetails()

        ' Each local feeds one destination cell (street to 0, city to 1, postcode to 2, state to
        ' 3, country to 4). In the column-built branch they hold other groupings, and street stays
        ' empty there.
        Dim street As String = String.Empty
        Dim city As String = String.Empty
        Dim postcode As String = String.Empty
        Dim state As String = String.Empty
        Dim country As String = String.Empty
        Dim builder As New StringBuilder
        ' A non-empty GardeLinAddress takes priority over the separate destination columns.
        If String.IsNullOrEmpty(GetCurrentColumnValue("GardeLinAddress")) = False Then
            ' Splits on carriage return only, so for "A" & vbCr & "B" & vbCr & "C" street is A,
            ' city B and postcode C, while state and country stay empty; any text after a fifth
            ' part is ignored.
            Dim line() As String = CStr(GetCurrentColumnValue("GardeLinAddress")).Split(Convert.ToChar(vbCr))
            If line.Count >= 1 Then
                street = line(0)
            End If
            If line.Count >= 2 Then
                city = line(1)
            End If
            If line.Count >= 3 Then
                postcode = line(2)
            End If
            If line.Count >= 4 Then
                state = line(3)
            End If
            If line.Count >= 5 Then
                country = line(4)
            End If
            ' Removes the cell's data binding so that the street text set next is what prints. In
            ' the other branch this cell keeps its binding.
            Me.lblDestinationAddress0.DataBindings.Clear()
            ReportHelper.SetLabelText(Me, Me.lblDestinationAddress0.Name, street)
        Else


            ' Used when GardeLinAddress is empty. The address is built from the separate
            ' destination columns, and blank columns are skipped.
            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationStreetNo")) = False Then
                ' Each part is appended with a trailing space, so StreetNo "5" and Road "Hill Rd"
                ' give "5 Hill Rd ", which ends up in city and prints in cell 1.
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationStreetNo"))))
            End If
            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationRoad")) = False Then
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
            End If
            ' GetAddressLine returns the builder's text and empties it, so the suburb and postcode
            ' group starts from an empty builder.
            city = GetAddressLine(builder)

            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationSuburb")) = False Then
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
            End If

            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationPostCode")) = False Then
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
            End If

            ' Holds suburb plus postcode, for example "North 3000 ", and prints in cell 2.
            postcode = GetAddressLine(builder)

            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationTown")) = False Then
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
            End If
            If String.IsNullOrEmpty(GetCurrentColumnValue("DestinationRegion")) = False Then
                builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRegion"))))
            End If
            ' Holds town plus region; if both are blank this is "" and cell 3 prints empty.
            state = GetAddressLine(builder)
            ' Country is read as is, without the blank check used for the other columns.
            country = GetCurrentColumnValue("DestinationCountry")
        End If
        ' Cells 1 to 4 are written in both branches; only the GardeLinAddress branch writes cell
        ' 0.
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress1.Name, city)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress2.Name, postcode)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress3.Name, state)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress4.Name, country)
    End Sub

    ''' <summary>
    ''' Get source Address Details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetSourceAddressDetails()

        ' ReportAddress is split on carriage returns into at most three source cells; a fourth or
        ' later part is dropped, and cells not written keep their design-time content.
        If String.IsNullOrEmpty(GetCurrentColumnValue("ReportAddress")) = False Then
            Dim line() As String = CStr(GetCurrentColumnValue("ReportAddress")).Split(Convert.ToChar(vbCr))
            ' Split always returns at least one element, so Case 0 does not occur; one part fills
            ' cell 1, two parts fill cells 1 and 2.
            Select Case line.Length
                Case 0

                Case 1
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, line(0))
                Case 2
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, line(0))
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress2.Name, line(1))
                Case Else
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, line(0))
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress2.Name, line(1))
                    ReportHelper.SetLabelText(Me, Me.lblSourceAddress3.Name, line(2))
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Drains the shared builder: it returns "" when the builder is empty, otherwise returns its
    ''' text and clears it, so callers must append each group just before calling.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String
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
    ''' The subreports are built when the footer prints, after the detail rows.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        ShowPackagingSummaryInfomation()
    End Sub

    ''' <summary>
    ''' Load the subreports with Pallet Summary and Handling Units.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowPackagingSummaryInfomation()
        ' The pallet table is assigned as DataSource and also handed to ConsignmentNoteChange.
        ' Each summary uses its own new Despatch instance keyed by despatchId.
        Dim palletSummary As DespatchPalletSummary = New DespatchPalletSummary()
        Dim customerSummaryDataSource As DataTable = New Despatch(_sysArgs).GetDespatchPalletDatasource(Me.despatchId)
        palletSummary.DataSource = customerSummaryDataSource
        palletSummary.ConsignmentNoteChange(customerSummaryDataSource)
        Me.srPalletSummary.ReportSource = palletSummary

        ' The handling-unit subreport only receives its table as DataSource, with no follow-up
        ' call.
        Dim handlingUnitSummary As DespatchHandlingUnitSummary = New DespatchHandlingUnitSummary()
        Dim handlingUnitSummaryDataSource As DataTable = New Despatch(_sysArgs).GetDespatchHandlingUnitDatasource(Me.despatchId)
        handlingUnitSummary.DataSource = handlingUnitSummaryDataSource
        Me.srHandlingUnitSummary.ReportSource = handlingUnitSummary
    End Sub

End Class
