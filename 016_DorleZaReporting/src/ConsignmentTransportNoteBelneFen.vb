' Renders a consignment transport note as a DevExpress report over a DataTable of despatch rows.
' The constructor that takes a despatch id also reads registry settings and trims the layout. The
' report-level BeforePrint counts pallets and may switch to the Garnevik Australia layout. The
' header fills the logo, both addresses and freight charges from the current row, and the footer
' attaches sub-reports. GroupHeader2, Detail and GroupFooter2 share PalletQuantityTotal to total
' each group's Quantity.
#If Not CONFIG = "Debug" Then
Imports Torvovia.Core
#End If
Imports DorleZa.Reporting.ReportHelper

Imports System.Drawing.Printing
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports System.Text
Imports DevExpress.XtraReports.UI

Partial Public Class ConsignmentTransportNoteBelneFen
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTable9 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell43 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell44 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Every registry read and business object in this class uses these arguments. The one-argument
    ''' constructor sets only this field, so despatchId stays 0, the packaging-summary flag stays
    ''' False and the freight row is never removed.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private Property despatchId As Integer
    ''' <summary>
    ''' Running Quantity total for the current GroupHeader2 group. The header resets it, each detail
    ''' row adds to it, and the footer prints it.
    ''' </summary>
    Private Property PalletQuantityTotal As Decimal
    ''' <summary>
    ''' Read once in the despatch constructor. The footer then uses it to choose between building
    ''' the summary sub-reports and hiding them.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Contructor to allow single record to be printed
    ''' </summary>
    ''' <param name="despatchId"></param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.despatchId = despatchId

        _sysArgs = sysArgs
        ' The value is cached here because the footer handler runs much later and needs it again.
        showPackagingSummaryOnStandardConsignmentNote = Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote

        ' The row is removed from the layout before any band prints, so every page lacks it. The
        ' row only stays when UseLanmeriaDocs is on.
        If Not Registry.AppReg(_sysArgs).UseLanmeriaDocs Then
            XrTable2.DeleteRow(tbrowFreightCN)
        End If
    End Sub

    ''' <summary>
    ''' The report-level BeforePrint runs before the bands are generated. Layout changes made from
    ''' here, as in SetGarnevikAusDocs, therefore apply to the whole document.
    ''' </summary>
    Private Sub ConsignmentTransportNote_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint
        'Set number of pallets
        Dim totalPallets As Integer = (From row In CType(Me.DataSource, DataTable)
                                       Select Torvovia.Core.RadExtensions.NzInt(row, "PalletNumber")).Distinct.Count
        ' Counts distinct PalletNumber values across the whole table, not rows. Rows with pallet
        ' numbers 5, 5 and 7 give 2. The CType fails if DataSource is not a DataTable.
        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, totalPallets.ToString)

        ' The same count is passed on, so the Garnevik layout shows the figure computed above.
        If Registry.AppReg(_sysArgs).UseGarnevikAustraliaDocuments Then SetGarnevikAusDocs(totalPallets)
    End Sub

    Private Sub SetGarnevikAusDocs(ByVal totalpallets As Integer)
        ' Removes the whole row that holds XrTableCell13, together with its other cells. The
        ' labels and cells below are hidden instead, so they keep their space in the layout.
        XrTable2.DeleteRow(XrTableCell13.Row)
        XrTableCell6.Visible = False
        XrTableCell12.Visible = False
        XrLabel3.Visible = False
        XrLabel4.Visible = False
        XrLabel5.Visible = False
        XrLabel6.Visible = False

        xrtPalletSummary.Visible = True
        lblPalletsOut.Text = totalpallets.ToString

        ' Binding to the report's own data source makes this cell show each row's
        ' VarietyDescription as the rows print.
        XrTableCell45.DataBindings.Add(New XRBinding("Text", Me.DataSource, "VarietyDescription"))

        XrTableCell23.Text = "Total Pallets:"
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()
        ' At header time the current row is the first row of the data. When ChargeableFreight is
        ' False, the freight and GST labels are not set here at all.
        If CType(Me.GetCurrentColumnValue("ChargeableFreight"), Boolean) Then
            SetFreightCharges()
        End If
    End Sub

    ''' <summary>
    ''' Picks the logo in priority order: the marketer's logo, then the source facility's logo, then
    ''' the company logo from the registry. The marketer branch needs a despatch that opened, a
    ''' MarketerId above 0, UseMarketer on and the marketer's own flag set. selectedMarketer, which
    ''' may be Nothing, is passed on for the marketer details in every case.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Dim currentDespatch As New Despatch(_sysArgs)
        Dim selectedMarketer As Marketer = Nothing

        ' despatchId comes from the despatch constructor. With the one-argument constructor it is
        ' 0.
        If currentDespatch.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Success Then
            If currentDespatch.Order.MarketerId > 0 Then
                selectedMarketer = currentDespatch.Order.Marketer
            End If
        End If

        ' AndAlso short-circuits, so the marketer is only read when UseMarketer is on and the
        ' despatch opened with a marketer.
        If Registry.AppReg(_sysArgs).UseMarketer AndAlso selectedMarketer IsNot Nothing AndAlso selectedMarketer.UseDetailsForDespatchDocuments Then
            ' A marketer chosen for documents but with no logo clears the picture box. It does not
            ' fall back to the facility or company logo.
            If currentDespatch.Order.Marketer.Logo IsNot Nothing Then
                'Set company's logo
                Dim marketerLogo As Image = ByteArrayToImage(currentDespatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, marketerLogo)
            Else
                Dim appRegistry As AppRegistryWraper = Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                appRegistry = Nothing
            End If
        ElseIf currentDespatch.SourceFacility.UseDetailsForDocs Then
            If currentDespatch.SourceFacility.Logo IsNot Nothing Then
                'Set company's logo
                Dim marketerLogo As Image = ByteArrayToImage(currentDespatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, marketerLogo)
            Else
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        Else
            'Set company's logo
            Dim appRegistry As AppRegistryWraper = Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appRegistry.CompanyLogo)
            appRegistry = Nothing
        End If
        ReportHelper.SetMarketerDetails(_sysArgs, Me, selectedMarketer)
    End Sub

    ''' <summary>
    ''' Builds three destination lines: road; suburb and post code; town and region.
    ''' Convert.ToString turns DBNull into an empty string, so missing fields are skipped before the
    ''' CType. For example, road "12 Main St", no suburb and post code "4000" give "12 Main St " and
    ''' "4000 ", each keeping its trailing space.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim AddressLine1 As String = String.Empty
        Dim AddressLine2 As String = String.Empty
        Dim AddressLine3 As String = String.Empty
        Dim AddressBuilder As New StringBuilder

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRoad"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationRoad"), String)))
        End If
        AddressLine1 = GetAddressLine(AddressBuilder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationSuburb"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationSuburb"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationPostCode"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationPostCode"), String)))
        End If
        AddressLine2 = GetAddressLine(AddressBuilder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationTown"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationTown"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRegion"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationRegion"), String)))
        End If
        AddressLine3 = GetAddressLine(AddressBuilder)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, AddressLine1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, AddressLine2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, AddressLine3)
    End Sub

    ''' <summary>
    ''' Same three-line pattern as the destination address, but reading the Source columns into the
    ''' source labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim AddressLine1 As String = String.Empty
        Dim AddressLine2 As String = String.Empty
        Dim AddressLine3 As String = String.Empty
        Dim AddressBuilder As New StringBuilder

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRoad"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceRoad"), String)))
        End If
        AddressLine1 = GetAddressLine(AddressBuilder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceSuburb"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceSuburb"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourcePostCode"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourcePostCode"), String)))
        End If
        AddressLine2 = GetAddressLine(AddressBuilder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceTown"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceTown"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRegion"))) Then
            AddressBuilder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceRegion"), String)))
        End If
        AddressLine3 = GetAddressLine(AddressBuilder)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, AddressLine1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, AddressLine2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, AddressLine3)
    End Sub

    ''' <summary>
    ''' Returns the builder's text and then clears it. Both address methods rely on that clear so
    ''' that each line starts empty. An empty builder gives "", so a line with no parts prints
    ''' blank.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String
        If builder.Length = 0 Then
            Return ""
        End If

        GetAddressLine = builder.ToString
        builder.Clear()
    End Function

    Private Sub SetFreightCharges()
        ' TransportCost is read as a Decimal. The GST rate is looked up as a percentage for the
        ' despatch date.
        Dim freightCharges As Decimal = CType(Me.GetCurrentColumnValue("TransportCost"), Decimal)
        Dim gstRateValue As Decimal = GSTRate.GetGSTRate(CDate(Me.GetCurrentColumnValue("DespatchDate")), _sysArgs)

        ' "And" evaluates both sides. Both labels are set only when both values are positive, so a
        ' zero rate also leaves the freight label unset.
        If freightCharges > 0 And gstRateValue > 0 Then
            ReportHelper.SetLabelText(Me, lblFreightCharges.Name, freightCharges.ToString())
            ' For example, 200 freight at a rate of 10 gives 200 × 0.10 = 20.00. Math.Round uses
            ' banker's rounding by default, so 0.125 becomes 0.12.
            Dim GSTCharges As Decimal = Math.Round(freightCharges * (gstRateValue / 100), 2)
            ReportHelper.SetLabelText(Me, lblGST.Name, GSTCharges.ToString())
        End If
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportFooter.BeforePrint

        ' The pack-type and pallet-type sub-reports are given the parent's whole DataTable rather
        ' than a per-group slice.
        Dim mysbreportSource As New DeliveryDocketPackTypeSubreport
        mysbreportSource.DataSource = CType(Me.DataSource, DataTable)

        Me.subPackType.ReportSource = mysbreportSource


        Dim mysbreportSource2 As New DeliveryDocketPalletTypeSubReport
        mysbreportSource2.DataSource = CType(Me.DataSource, DataTable)

        Me.subPalletType.ReportSource = mysbreportSource2

        If showPackagingSummaryOnStandardConsignmentNote Then


            'Pallet Summary on first page
            Dim mysbreportsource3 As New DespatchPalletSummary
            ' The summaries are fetched separately by despatchId through new Despatch objects, not
            ' taken from this report's data. ConsignmentNoteChange receives the same table that
            ' was just assigned as the sub-report's DataSource.
            Dim ds As DataTable = New DorleZa.BusinessObjects.Despatch(_sysArgs).GetDespatchPalletDatasource(despatchId)
            mysbreportsource3.DataSource = ds
            mysbreportsource3.ConsignmentNoteChange(ds)

            Me.srPalletSummary.ReportSource = mysbreportsource3

            'Handling Unit Summary on first page
            Dim mysbreportsource4 As New DespatchHandlingUnitSummary
            Dim ds2 As DataTable = New DorleZa.BusinessObjects.Despatch(_sysArgs).GetDespatchHandlingUnitDatasource(despatchId)
            mysbreportsource4.DataSource = ds2
            mysbreportsource4.ConsignmentNoteChange(ds2)
            Me.srHandlingUnitSummary.ReportSource = mysbreportsource4
        Else
            ' When the setting is off, or the one-argument constructor was used, both summary
            ' sub-reports are hidden.
            Me.srPalletSummary.Visible = False
            Me.srHandlingUnitSummary.Visible = False
        End If


    End Sub

    Private Sub GroupHeader2_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupHeader2.BeforePrint
        ' Resetting at each group header keeps one group's quantities out of the next group's
        ' total.
        PalletQuantityTotal = 0
    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Detail.BeforePrint
        ' Adds each printed detail row's Quantity. For example, rows of 10 and 12.5 give 22.5.
        PalletQuantityTotal += CType(Me.GetCurrentColumnValue("Quantity"), Decimal)
    End Sub

    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles GroupFooter2.BeforePrint
        ' "n2" gives two decimals with group separators in the current culture, so 22.5 prints as
        ' "22.50".
        lblTotalPalletQuantity.Text = PalletQuantityTotal.ToString("n2")
    End Sub

End Class
