' Fills a consignment transport note report for one despatch, whose id and system arguments are
' given to the constructor. The report's BeforePrint counts distinct pallets and switches between
' the Garnevik layout and the standard one by deleting or hiding rows. The header's BeforePrint
' sets the logo from the marketer, the source facility or the registry, builds the destination and
' source address lines from the current data row, and fills freight and GST when freight is
' chargeable. The footer's BeforePrint attaches the pack type and pallet type subreports and, if
' the registry flag read in the constructor allows, the pallet and handling unit summaries loaded
' again by despatch id.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

Partial Public Class ConsignmentTransportNote
    Inherits DevExpress.XtraReports.UI.XtraReport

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

    ''' <summary>
    ''' Kept from the constructor and passed to every registry, despatch, GST and supplier module
    ''' call in this class.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' The despatch whose record gives the logo details and whose pallet and handling unit data
    ''' fill the footer summaries.
    ''' </summary>
    Private Property despatchId As Integer

    Public Sub New(sysArgs As ISystemArguments, despatchId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.despatchId = despatchId
        Me._sysArgs = sysArgs

        ' The registry flag is read once here and used later by ReportFooter_BeforePrint to choose
        ' whether the summary subreports are filled or hidden.
        Me.showPackagingSummaryOnStandardConsignmentNote = Registry.AppReg(Me._sysArgs).ShowPackagingSummaryOnStandardConsignmentNote
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ConsignmentTransportNote_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint
        ' DataSource must be a DataTable here. Counts distinct PalletNumber values across all
        ' rows, so rows with pallet numbers 1, 1 and 2 give a total of 2.
        Dim totalPallets = (From row In CType(Me.DataSource, DataTable).AsEnumerable Select RadExtensions.NzInt(row, "PalletNumber") Distinct).Count
        ReportHelper.SetLabelText(Me, Me.lblTotalPallets.Name, totalPallets.ToString)

        ' The same pallet count feeds both the standard total label above and, for the Garnevik
        ' layout, the pallet summary table.
        If (Registry.AppReg(_sysArgs).UseGarnevikAustraliaDocuments) Then
            SetGarnevikAusDocs(totalPallets)
        Else
            ' Without the Garnevik layout, the rows that only that layout uses are deleted from
            ' the tables rather than hidden.
            XrTable1.DeleteRow(XrTableCell24.Row)
            XrTable2.DeleteRow(lblGarnevikDeliveryDate.Row)

        End If
    End Sub

    Private Sub SetGarnevikAusDocs(ByVal totalpallets As Integer)

        ' The Garnevik layout drops the row that holds XrTableCell13 and hides the standard cells
        ' and labels. It then shows the pallet summary table with the distinct pallet count.
        XrTable2.DeleteRow(Me.XrTableCell13.Row)
        XrTableCell6.Visible = False
        XrTableCell12.Visible = False
        XrLabel3.Visible = False
        XrLabel4.Visible = False
        XrLabel5.Visible = False
        XrLabel6.Visible = False

        xrtPalletSummary.Visible = True
        lblPalletsOut.Text = totalpallets.ToString

        ' Binds the cell to the VarietyDescription column of the report's own data source.
        XrTableCell45.DataBindings.Add(New XRBinding("Text", Me.DataSource, "VarietyDescription"))

        ' Changes the label cell's caption so the pallet summary row reads as a total.
        XrTableCell23.Text = "Total Pallets:"

    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        Me.SetOrganisationDetails()
        Me.SetDestinationAddressDetails()
        Me.SetSourceAddressDetails()
        ' The ChargeableFreight value is converted to Boolean. When it is false, the freight and
        ' GST labels are left as designed.
        If GetCurrentColumnValue("ChargeableFreight") Then Me.SetFreightCharges()

    End Sub

    Private Sub SetOrganisationDetails()
        Dim despatch As New Despatch(Me._sysArgs)
        Dim marketer As Marketer = Nothing
        ' A marketer is kept only when the despatch opens and its order has a MarketerId above
        ' zero; otherwise marketer stays Nothing.
        If despatch.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.SUCCESS Then
            If despatch.Order.MarketerId > 0 Then marketer = despatch.Order.Marketer
        End If

        ' Logo choice is ordered: marketer details when the registry uses marketers and the
        ' marketer asks for it, then the source facility's flag, then the registry's company logo.
        ' A marketer or facility that has no logo clears the picture box.
        If Registry.AppReg(Me._sysArgs).UseMarketer AndAlso marketer IsNot Nothing AndAlso marketer.UseDetailsForDespatchDocuments Then
            If Not despatch.Order.Marketer.Logo Is Nothing Then
                Dim logo As Image = ReportHelper.ByteArrayToImage(despatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, logo)
            Else
                Registry.AppReg(Me._sysArgs)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, Nothing)
            End If
        ElseIf despatch.SourceFacility.UseDetailsForDocs Then
            If Not despatch.SourceFacility.Logo Is Nothing Then
                Dim logo As Image = ReportHelper.ByteArrayToImage(despatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, logo)
            Else
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, Nothing)
            End If
        Else
            With Registry.AppReg(Me._sysArgs)
                ReportHelper.SetPictureBoxImage(Me, Me.pbCompanyLogo.Name, .CompanyLogo)
            End With
        End If

        ' Called on every path, and receives Nothing when no marketer was loaded.
        ReportHelper.SetMarketerDetails(Me._sysArgs, Me, marketer)
    End Sub

    Private Sub SetDestinationAddressDetails()
        ' The Ixvinix layout shows the GardeLinAddress column as one label and hides the three
        ' destination line cells. The road, suburb and town columns are not used in that case.
        If Registry.AppReg(Me._sysArgs).UseIxvinixDocs Then
            Me.lblGardeLinConsigneeAddress.Visible = True
            Me.lblGardeLinConsigneeAddress.Text = Me.GetCurrentColumnValue("GardeLinAddress")
            Me.lblDestinationAddress1.Visible = False
            Me.lblDestinationAddress2.Visible = False
            Me.lblDestinationAddress3.Visible = False
        Else
            Me.lblGardeLinConsigneeAddress.Visible = False

            Dim addressLine1 As String = String.Empty
            Dim addressLine2 As String = String.Empty
            Dim addressLine3 As String = String.Empty

            Dim builder As New Text.StringBuilder

            ' Convert.ToString turns a DBNull column into an empty string, so null and empty
            ' columns are both skipped. Each non-empty part gets a trailing space.
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRoad"))) Then
                builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationRoad"), String)))
            End If
            addressLine1 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationSuburb"))) Then
                builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationSuburb"), String)))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationPostCode"))) Then
                builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationPostCode"), String)))
            End If
            addressLine2 = GetAddressLine(builder)

            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationTown"))) Then
                builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationTown"), String)))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRegion"))) Then
                builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("DestinationRegion"), String)))
            End If
            addressLine3 = GetAddressLine(builder)


            ' Only stock supplement orders look up a supplier module by the destination code. Both
            ' sides of And are evaluated.
            If Not String.IsNullOrEmpty(CType(Me.GetCurrentColumnValue("OrderTypeID"), String)) And CType(Me.GetCurrentColumnValue("OrderTypeID"), Integer) = OrderType.STOCKSUPPMENT Then
                Dim code As String = Me.GetCurrentColumnValue("DestinationCode")
                Dim tblModules As New DataTable
                Dim supplierModule As New SupplierModule(Me._sysArgs)
                Dim args As New SupplierModule.FilterArguments
                With args
                    .ClearFilterParameters()
                    .SupplierModuleCode("=") = code
                End With
                tblModules = supplierModule.ListAsDataTable(args)
                If tblModules IsNot Nothing Then
                    ' The supplier module address is used only when exactly one module matches the
                    ' code; with none or several, the lines built from the columns stay.
                    If tblModules.Rows.Count = 1 Then
                        If supplierModule.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.SUCCESS Then
                            ' After the filter open succeeds, the record is opened again by its
                            ' supplier id and the same code before the address is read.
                            supplierModule.OpenRecordBySupplierIdSupplierModuleCode(supplierModule.SupplierId, code)
                            Dim addressParts As List(Of String) = supplierModule.SupplierModuleAddress.Split(vbCrLf.ToCharArray, StringSplitOptions.RemoveEmptyEntries).ToList
                            If addressParts IsNot Nothing Then
                                If addressParts.Count >= 1 Then addressLine1 = addressParts(0)
                                If addressParts.Count >= 2 Then addressLine2 = addressParts(1)
                                If addressParts.Count >= 3 Then addressLine3 = addressParts(2)
                            End If
                        End If
                    End If

                End If
                supplierModule = Nothing
            End If

            ReportHelper.SetLabelText(Me, Me.lblDestinationAddress1.Name, addressLine1)
            ReportHelper.SetLabelText(Me, Me.lblDestinationAddress2.Name, addressLine2)
            ReportHelper.SetLabelText(Me, Me.lblDestinationAddress3.Name, addressLine3)


        End If

    End Sub

    ''' <summary>
    ''' Builds the three source lines the same way as the destination, with the shared builder
    ''' cleared after each line.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty

        Dim builder As New Text.StringBuilder

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRoad"))) Then
            builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceRoad"), String)))
        End If
        addressLine1 = GetAddressLine(builder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceSuburb"))) Then
            builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceSuburb"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourcePostCode"))) Then
            builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourcePostCode"), String)))
        End If
        addressLine2 = GetAddressLine(builder)

        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceTown"))) Then
            builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceTown"), String)))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRegion"))) Then
            builder.Append(String.Format("{0} ", CType(Me.GetCurrentColumnValue("SourceRegion"), String)))
        End If
        addressLine3 = GetAddressLine(builder)


        If Registry.AppReg(Me._sysArgs).UseIxvinixDocs Then
            ' The Ixvinix layout joins the three lines into one label. An empty line still leaves
            ' a blank line between the others.
            Me.lblSourceAddress.Text = String.Format("{0}{1}{2}{3}{4}", addressLine1, vbCrLf, addressLine2, vbCrLf, addressLine3)
            Me.lblSourceAddress.Visible = True
            Me.lblSourceAddress1.Visible = False
            Me.lblSourceAddress2.Visible = False
            Me.lblSourceAddress3.Visible = False
        Else
            Me.lblSourceAddress.Visible = False

            ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, addressLine1)
            ReportHelper.SetLabelText(Me, Me.lblSourceAddress2.Name, addressLine2)
            ReportHelper.SetLabelText(Me, Me.lblSourceAddress3.Name, addressLine3)

        End If

    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears it for the next line; an empty builder returns an
    ''' empty string and is left as it is.
    ''' </summary>
    Private Function GetAddressLine(builder As System.Text.StringBuilder) As String
        Dim addressLine As String = ""
        If builder.Length = 0 Then
            Return addressLine
        End If
        addressLine = builder.ToString
        builder.Clear()
        Return addressLine
    End Function

    Private Sub SetFreightCharges()

        ' The column values are converted implicitly to Decimal, and the rate comes from the GST
        ' rate in force on the despatch date.
        Dim transportCost As Decimal = GetCurrentColumnValue("TransportCost")
        Dim rate As Decimal = GSTRate.GetGSTRate(GetCurrentColumnValue("DespatchDate"), Me._sysArgs)
        ' Both labels are set only when cost and rate are above zero; otherwise they keep their
        ' design text.
        If transportCost > 0 And rate > 0 Then
            ReportHelper.SetLabelText(Me, Me.lblFreightCharges.Name, transportCost.ToString)
            ' The rate is a percentage: a cost of 150 at a rate of 15 gives 150 × 0.15 = 22.50.
            ' Math.Round uses banker's rounding by default, so a midpoint such as 0.125 becomes
            ' 0.12.
            Dim gst As Decimal = Math.Round(transportCost * (rate / 100), 2)
            ReportHelper.SetLabelText(Me, Me.lblGST.Name, gst.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Set once in the constructor from the registry.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim subPackTypeReport As New DeliveryDocketPackTypeSubreport
        ' Both the pack type and pallet type subreports share the main report's DataTable rather
        ' than loading their own.
        subPackTypeReport.DataSource = CType(Me.DataSource, DataTable)
        subPackType.ReportSource = subPackTypeReport

        Dim subPalletTypeReport As New DeliveryDocketPalletTypeSubReport
        subPalletTypeReport.DataSource = CType(Me.DataSource, DataTable)
        subPalletType.ReportSource = subPalletTypeReport

        ' When the flag is set, the summaries load fresh pallet and handling unit tables for the
        ' despatch id. Each table is also passed to the subreport's ConsignmentNoteChange.
        If showPackagingSummaryOnStandardConsignmentNote Then
            Dim subPalletSummaryReport As New DespatchPalletSummary
            Dim despatch As New Despatch(_sysArgs)
            Dim dtPallets As DataTable = despatch.GetDespatchPalletDatasource(Me.despatchId)
            subPalletSummaryReport.DataSource = dtPallets
            subPalletSummaryReport.ConsignmentNoteChange(dtPallets)
            Me.srPalletSummary.ReportSource = subPalletSummaryReport

            Dim subHandlingUnitSummaryReport As New DespatchHandlingUnitSummary
            Dim dtHandlingUnits As DataTable = despatch.GetDespatchHandlingUnitDatasource(Me.despatchId)
            subHandlingUnitSummaryReport.DataSource = dtHandlingUnits
            subHandlingUnitSummaryReport.ConsignmentNoteChange(dtHandlingUnits)
            Me.srHandlingUnitSummary.ReportSource = subHandlingUnitSummaryReport

        Else
            ' Without the flag, both summary subreports are hidden and no despatch data is loaded
            ' for them.
            Me.srPalletSummary.Visible = False
            Me.srHandlingUnitSummary.Visible = False
        End If

    End Sub
End Class
