' Fills a consignment transport note at print time from a bound DataTable and despatch records.
' The report-level handler counts distinct pallets and picks between the Garnevik Australia layout
' and the standard layout by deleting table rows and hiding labels. The header handler sets the
' logo, marketer details, source and destination addresses, and freight with GST from the current
' row. The footer handler binds the pack type and pallet type subreports to the same data. It can
' also add pallet and handling unit summaries loaded for despatchId. Every step reads _sysArgs, so
' it must hold a value before the report prints.
Imports System.Drawing.Printing
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects

Partial Public Class ConsignmentTransportNoteEvrenex
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' System arguments passed to Registry.AppReg, the Despatch constructors and the GST rate
    ''' lookup.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress2 As DevExpress.XtraReports.UI.XRTableCell


#Region "Report Events"

    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        ' DataSource must be a DataTable or CType throws. The total is the count of distinct
        ' PalletNumber values, so rows with pallets 5, 5 and 7 give 2.
        Dim totalPallets As Integer = (From row As DataRow In CType(DataSource, DataTable)
                                       Select row.NzInt("PalletNumber")).Distinct().Count

        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, totalPallets.ToString)
        ' The registry flag picks the layout. Each branch removes rows that belong only to the
        ' other layout.
        If Registry.AppReg(_sysArgs).UseGarnevikAustraliaDocuments Then
            SetGarnevikAusDocs(totalPallets)
        Else
            ' The Garnevik-only rows are removed at print time on the standard layout, so the
            ' designer has to keep them in the tables for the Garnevik case.
            XrTable1.DeleteRow(XrTableCell24.Row)
            XrTable2.DeleteRow(lblGarnevikDeliveryDate.Row)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the standard rows and labels with the pallet summary table, writing the distinct
    ''' pallet total into lblPalletsOut.
    ''' </summary>
    Private Sub SetGarnevikAusDocs(totalpallets As Integer)
        ' The Garnevik layout drops the row holding XrTableCell13 and hides the standard labels
        ' below in place of them.
        XrTable2.DeleteRow(XrTableCell13.Row)


        XrTableCell6.Visible = False
        XrTableCell12.Visible = False
        XrLabel3.Visible = False
        XrLabel4.Visible = False
        XrLabel5.Visible = False
        XrLabel6.Visible = False

        xrtPalletSummary.Visible = True
        lblPalletsOut.Text = totalpallets.ToString
        ' The binding is made in code against the report's DataSource, so the cell shows
        ' VarietyDescription for each printed row.
        XrTableCell45.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", DataSource, "VarietyDescription"))

        XrTableCell23.Text = "Total Pallets:"
    End Sub

#End Region

#Region "Report Header"

    ''' <summary>
    ''' Organisation, destination and source details are always set. Freight and GST labels are
    ''' filled only when the current row's ChargeableFreight value is true.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()

        If GetCurrentColumnValue("ChargeableFreight") Then
            SetFreightCharges()
        End If
    End Sub

    Private Sub SetOrganisationDetails()
        ' Opens the despatch by despatchId. A marketer is taken only when the open succeeds and
        ' the order's MarketerId is above zero, otherwise marketerForDespatch stays Nothing.
        Dim sourceFacility As Despatch = New DorleZa.BusinessObjects.Despatch(_sysArgs)
        Dim result As Torvovia.Interfaces.IMethodResult

        result = sourceFacility.OpenRecord(despatchId)
        Dim marketerForDespatch As BusinessObjects.Marketer = Nothing
        If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            If sourceFacility.Order.MarketerId > 0 Then
                marketerForDespatch = sourceFacility.Order.Marketer
            End If
        End If
        ' The logo comes from the first source that applies. First is the marketer, when marketers
        ' are in use and this one wants its details on despatch documents. Next is the source
        ' facility, when it uses its own details. Last is the registry company logo. A missing
        ' logo on the chosen marketer or facility clears the picture box rather than falling back.
        If Registry.AppReg(_sysArgs).UseMarketer AndAlso marketerForDespatch IsNot Nothing AndAlso marketerForDespatch.UseDetailsForDespatchDocuments Then
            If sourceFacility.Order.Marketer.Logo IsNot Nothing Then
                Dim purchaserLogoImage As Image = ReportHelper.ByteArrayToImage(sourceFacility.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, purchaserLogoImage)
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                End With
            End If
        Else
            If sourceFacility.SourceFacility.UseDetailsForDocs Then
                If sourceFacility.SourceFacility.Logo IsNot Nothing Then
                    Dim purchaserLogoImage As Image = ReportHelper.ByteArrayToImage(sourceFacility.SourceFacility.Logo)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, purchaserLogoImage)
                Else
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                End If
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
                End With
            End If
        End If


        ' Called in every case, including with Nothing when there is no marketer or the despatch
        ' did not open.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, marketerForDespatch)
    End Sub

    ''' <summary>
    ''' Builds three lines from the current row: road, then suburb and postcode, then town and
    ''' region. Each non-empty part is appended with a trailing space, so suburb "Northside" and
    ''' postcode "4000" give "Northside 4000 ". Lines with no parts come out empty.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressBuilder As New StringBuilder

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationRoad")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
        End If
        ' GetAddressLine empties the builder here, which keeps the road out of the second line.
        ' The same holds for each later call.
        addressLine1 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationSuburb")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
        End If

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationPostCode")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
        End If
        addressLine2 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationTown")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
        End If

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("DestinationRegion")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRegion"))))
        End If
        addressLine3 = GetAddressLine(addressBuilder)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, addressLine3)
    End Sub

    ''' <summary>
    ''' Same three-line layout as the destination address, read from the Source columns into the
    ''' source labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim addressBuilder As New StringBuilder

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceRoad")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRoad"))))
        End If
        addressLine1 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceSuburb")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceSuburb"))))
        End If

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourcePostCode")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourcePostCode"))))
        End If
        addressLine2 = GetAddressLine(addressBuilder)

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceTown")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceTown"))))
        End If

        If Not String.IsNullOrEmpty(GetCurrentColumnValue("SourceRegion")) Then
            addressBuilder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRegion"))))
        End If
        addressLine3 = GetAddressLine(addressBuilder)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, addressLine3)
    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears it, so the caller can reuse one builder for
    ''' consecutive lines. An empty builder returns an empty string.
    ''' </summary>
    Private Function GetAddressLine(builder As Text.StringBuilder) As String
        Dim addressLine As String = ""

        If builder.Length = 0 Then Return addressLine

        addressLine = builder.ToString()
        builder.Clear()
        Return addressLine
    End Function

    Private Sub SetFreightCharges()
        ' TransportCost is converted implicitly from the column's object value.
        Dim freightCharges As Decimal = GetCurrentColumnValue("TransportCost")
        Dim GST As Decimal
        Dim gstPercentage As Decimal

        ' The GST rate is looked up for the despatch date and is used as a percentage.
        gstPercentage = GSTRate.GetGSTRate(GetCurrentColumnValue("DespatchDate"), _sysArgs)


        ' Both values must be positive, otherwise the freight and GST labels keep their designed
        ' text.
        If freightCharges > 0 And gstPercentage > 0 Then
            ReportHelper.SetLabelText(Me, lblFreightCharges.Name, freightCharges.ToString)
            ' Math.Round defaults to rounding halves to even, for example 250.00 at 10 percent
            ' gives 25.00 and 1.25 at 10 percent gives 0.12.
            GST = Math.Round(freightCharges * (gstPercentage / 100), 2)
            ReportHelper.SetLabelText(Me, lblGST.Name, GST.ToString)
        End If

    End Sub

#End Region

#Region "Report Footer"

    ''' <summary>
    ''' Both subreports receive the main report's DataSource, so they summarise the same rows as the
    ''' detail band.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        'Pack Type Subreport
        Dim packTypeReport As New DeliveryDocketPackTypeSubreport
        packTypeReport.DataSource = DataSource
        subPackType.ReportSource = packTypeReport

        'Pallet Type Subreport
        Dim palletTypeReport As New DeliveryDocketPalletTypeSubReport
        palletTypeReport.DataSource = DataSource
        subPalletType.ReportSource = palletTypeReport
        ' When the flag is set, the pallet and handling unit summaries load their own tables for
        ' despatchId through new Despatch objects. Each table is passed both as DataSource and to
        ' ConsignmentNoteChange before the subreport is attached.
        If showPackagingSummaryOnStandardConsignmentNote Then

            'pallet summary 
            Dim palletSummary As New DespatchPalletSummary

            Dim palletsDatasource As DataTable = New Despatch(_sysArgs).GetDespatchPalletDatasource(despatchId)
            palletSummary.DataSource = palletsDatasource
            palletSummary.ConsignmentNoteChange(palletsDatasource)
            srPalletSummary.ReportSource = palletSummary

            'handling unit pack type summary by pallet type
            Dim handlingSummary As New DespatchHandlingUnitSummary

            Dim handlingUnitDatasource As DataTable = New Despatch(_sysArgs).GetDespatchHandlingUnitDatasource(despatchId)
            handlingSummary.DataSource = handlingUnitDatasource
            handlingSummary.ConsignmentNoteChange(handlingUnitDatasource)
            srHandlingUnitSummary.ReportSource = handlingSummary
        Else
            ' Without the flag, the two summary subreport controls are hidden instead of left
            ' empty.
            srPalletSummary.Visible = False
            srHandlingUnitSummary.Visible = False
        End If
    End Sub

#End Region

End Class
