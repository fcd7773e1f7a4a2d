' Builds a rice bill of lading for one dispatch as a report whose data source is a DataTable. The
' constructor stores the system arguments and dispatch id, which the print-time handlers later use
' to load subreport data, the customer record and the organisation settings. Each BeforePrint
' handler adjusts its own band from the current row: the report header fills in organisation
' details and date formats, the group header resolves PO headings and the bill-to address, the
' group footer attaches the pallet and handling-unit subreports, and the report footer removes
' empty rows and shrinks its height.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports Torvovia.Interfaces.StringSubstitution
Imports DevExpress.XtraReports.UI

Partial Public Class RiceBillOfLading
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents SqlDataSource2 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents SqlDataSource3 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrCellCustomPoHead As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell94 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents LblTotalQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents subHandlingUnits As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblConfirmationNumberHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Set once in the constructor and read by the BeforePrint handlers, which need them to build
    ''' business objects and to select the dispatch's summaries.
    ''' </summary>
    Private Property _sysArgs As ISystemArguments
    Private Property _dispatchId As Integer

    Public Sub New(ByVal sysArgs As ISystemArguments, dispatchId As Integer, quantityAsKg As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _dispatchId = dispatchId

        ' When quantities are to be shown in kilograms, both the total-quantity cell and the
        ' quantity label lose their designer bindings and are rebound to a running sum of the
        ' Weight column, evaluated at print time.
        If quantityAsKg Then
            LblTotalQuantity.ExpressionBindings.Clear()
            LblTotalQuantity.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() _
              {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Weight])")})

            lblQuantity.ExpressionBindings.Clear()
            lblQuantity.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() _
                {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Weight])")})
        End If
    End Sub

    Private Sub GroupFooter2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        ' The pallet-type subreport is always attached, even if the summary is empty, whereas the
        ' handling-unit subreport below is shown only when its table has rows.
        Dim palletTypeSubReport As New PalletTypeSub()
        palletTypeSubReport.DataSource = New BusinessObjects.DespatchPalletSummary(_sysArgs).GetSummaryByDespatch(_dispatchId)
        XrSubreport1.ReportSource = palletTypeSubReport
        Dim handlingUnitSubReport As New HandlingUnitSubReport()
        Dim sourceTable As DataTable = New BusinessObjects.DespatchHandlingUnitSummary(_sysArgs).GetSummaryTableForReporting(_dispatchId)
        handlingUnitSubReport.DataSource = sourceTable
        If sourceTable.Rows.Count > 0 Then
            subHandlingUnits.ReportSource = handlingUnitSubReport
            subHandlingUnits.Visible = True
        Else
            subHandlingUnits.Visible = False
        End If
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' An empty data source leaves the footer exactly as designed, since there is no first row
        ' to read.
        If CType(DataSource, DataTable).Rows.Count = 0 Then Return
        Dim df As DataRow = CType(DataSource, DataTable).Rows(0)

        'TEMPERATURE RANGE PRECISION NOT TO EXCEED ONE DECIMAL PLACE
        Dim minTempDec As Decimal = Math.Abs((df.NzDec("MinTemp") Mod 1) * 100)
        Dim maxTempDec As Decimal = Math.Abs((df.NzDec("MaxTemp") Mod 1) * 100)

        ' If both temperatures are whole numbers the sum is 0 and the designer format stays.
        ' Otherwise, 4.25 (25 Mod 10 = 5) forces two decimals, while 4.5 (50 Mod 10 = 0) allows
        ' one.
        If minTempDec + maxTempDec > 0 Then
            If minTempDec Mod 10 > 0 OrElse maxTempDec Mod 10 > 0 Then
                lblMinTemp.TextFormatString = "{0:n2}" : lblMaxTemp.TextFormatString = "{0:n2}"
            Else
                lblMinTemp.TextFormatString = "{0:n1}" : lblMaxTemp.TextFormatString = "{0:n1}"
            End If
        End If

        Dim footerTable As XRTable = xrTblFooter
        ' Taken before any deletions so the number of removed rows can be measured afterwards.
        Dim rowsInDesigner As Integer = footerTable.Rows.Count

        'IN SOME CIRCUMSTANCES WE DO NOT WANT TO DISPLAY CERTAIN VALUES ON THE REPORT
        If StringIsNaOrNothing(df("TempRecorder1")) Then footerTable.DeleteRow(xrRowTempRecorder)
        If StringIsNaOrNothing(df("SealNumber")) Then footerTable.DeleteRow(xrRowSealNumber)
        If StringIsNaOrNothing(df("UsdaSealNumber")) Then footerTable.DeleteRow(xrRowUsdaSealNumber)
        If StringIsNaOrNothing(df("UsdaCertNumber")) Then footerTable.DeleteRow(xrRowUsdaCertNumber)
        If StringIsNaOrNothing(df("SolicitationItem")) Then footerTable.DeleteRow(xrRowSolicitationItem)
        If StringIsNaOrNothing(df("SolicitationNumber")) Then footerTable.DeleteRow(xrRowSolicitationNumber)
        If StringIsNaOrNothing(df("SolicitationDescription")) Then footerTable.DeleteRow(xrRowSolicitationDesc)
        If StringIsNaOrNothing(df("Truck")) Then footerTable.DeleteRow(xrRowTrailer)
        If StringIsNaOrNothing(df("ContainerNumber")) Then footerTable.DeleteRow(xrRowContainerNumber)
        If StringIsNaOrNothing(df("TransportCompanyCode")) Then footerTable.DeleteRow(xrRowTruckBroker)
        If StringIsNaOrNothing(df("Driver")) Then footerTable.DeleteRow(xrRowMotorCarrier)
        Dim loadingTime As DateTime = df("LoadingTime")

        ' A loading time exactly at midnight is treated as a date-only value and printed without a
        ' clock time.
        If loadingTime.TimeOfDay.TotalSeconds = 0 Then
            lblLoadingTime.TextFormatString = "{0:MM/dd/yyyy}"
        Else
            lblLoadingTime.TextFormatString = "{0:MM/dd/yyyy hh:mm tt}"
        End If
        ' The format is set first, but an empty-date sentinel then removes the whole loading row.
        If loadingTime = Constants.EmptyDateValue Then footerTable.DeleteRow(xrRowLoading)

        'LETS TRIM UP THIS REPORT LINE IF WE HAVE REMOVED DATA ELEMENTS
        Dim rowsInNewVersion As Integer = footerTable.Rows.Count

        ' Each removed row frees 20 units of height, capped at 60: with 4 rows deleted, 80 becomes
        ' 60 and the footer shrinks by 60.
        Dim newReportHeight As Integer = (rowsInDesigner - rowsInNewVersion) * 20
        If newReportHeight > 60 Then newReportHeight = 60
        ReportFooter.HeightF = ReportFooter.HeightF - newReportHeight
        footerTable = Nothing
    End Sub

    ''' <summary>
    ''' Returns True for Nothing, for "N/A" in any letter case, and for empty or whitespace-only
    ''' text.
    ''' </summary>
    Private Function StringIsNaOrNothing(ByVal value As String) As Boolean
        If value Is Nothing Then Return True
        If value.ToUpper = "N/A" Then Return True
        Return String.IsNullOrWhiteSpace(value)
    End Function

    Private Sub GroupHeader2_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint
        ' Reads the group's current row, so the decision is made per group rather than once per
        ' report.
        Dim noPO As Boolean = String.IsNullOrWhiteSpace(CStr(GetCurrentColumnValue("PONumber")))
        Dim noCustomPO As Boolean = String.IsNullOrWhiteSpace(CStr(GetCurrentColumnValue("CustomOrderNumber")))
        ' With neither PO present, the PO row is deleted, and the table below and the band are
        ' both pulled up 20 units to close the gap. With only one missing, the row stays but that
        ' heading is blanked.
        If noPO AndAlso noCustomPO Then
            xrTblShip.DeleteRow(xrRowShipPO)
            XrTable9.LocationF = New System.Drawing.Point(CInt(XrTable9.LocationF.X), CInt(XrTable9.LocationF.Y - 20))
            GroupHeader2.HeightF = GroupHeader2.HeightF - 20
        ElseIf noPO Then
            XrCellPoHead.Text = ""
        ElseIf noCustomPO Then
            XrCellCustomPoHead.Text = ""
        End If

        Dim salesAddress As EntityAddress = New EntityAddress(_sysArgs)
        Dim customer As New Entity(_sysArgs)
        ' The preset EntityAddress is always replaced. When the customer opens, the first invoice
        ' address is used, or Nothing if there is none; when it fails to open, the result is
        ' Nothing.
        If customer.OpenRecord(GetCurrentColumnValue("EntityId")).Result = IMethodResult.MethodResultStatus.Success Then
            salesAddress = If(customer.EntityAddresss.AsEnumerable.Where(Function(w) w.IsInvoiceAddress).Count > 0,
                              customer.EntityAddresss.AsEnumerable.Where(Function(w) w.IsInvoiceAddress).First, Nothing)
        Else
            salesAddress = Nothing
        End If
        customer = Nothing

        ' Without an invoice address, the bill-to label falls back to the row's ship-to address.
        If salesAddress Is Nothing Then
            lblBillToAddress.Text = CStr(GetCurrentColumnValue("ShipToAddress"))
        Else
            lblBillToAddress.Text = salesAddress.GardeLinAddress
        End If

        ' A missing or "N/A" docket number blanks only the confirmation heading, not its value
        ' cell.
        If StringIsNaOrNothing(GetCurrentColumnValue("DeliveryDocketNumber")) Then
            lblConfirmationNumberHeader.Text = ""
        End If
    End Sub

    Private Sub ReportHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader1.BeforePrint
        ' Organisation contact details and the logo are applied before the empty-data check, so
        ' they print even when the data source has no rows.
        Dim ari As AppRegistryWraper = Registry.AppReg(_sysArgs)
        lblOrgPhone.Text = ari.OrganisationPhone : lblOrgEmail.Text = ari.OrganisationEmail
        lblOrgAddress1.Text = ari.OrganisationAddressOne
        Dim addresses As New List(Of String)
        ' Only non-blank second and third address lines are joined, so no stray commas appear, and
        ' both blank gives an empty label.
        If Not String.IsNullOrWhiteSpace(ari.OrganisationAddressTwo) Then addresses.Add(ari.OrganisationAddressTwo)
        If Not String.IsNullOrWhiteSpace(ari.OrganisationAddressThree) Then addresses.Add(ari.OrganisationAddressThree)

        lblOrgAddress2.Text = String.Join(", ", addresses)
        Call ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, ari.CompanyLogo)
        ari = Nothing
        If CType(DataSource, DataTable).Rows.Count = 0 Then Return
        Dim requiredDate As DateTime = CType(DataSource, DataTable).Rows(0)("RequiredDate")

        ' For an empty-date sentinel, the appointment text is cleared and the format becomes a
        ' single space, which has no placeholder and so hides the date value.
        If requiredDate = Constants.EmptyDateValue Then
            lblAppointment.Text = ""
            lblRequiredDate.TextFormatString = " "
        ElseIf requiredDate.TimeOfDay.TotalSeconds = 0 Then
            lblRequiredDate.TextFormatString = "{0:MM/dd/yyyy}"
        Else
            lblRequiredDate.TextFormatString = "{0:MM/dd/yyyy hh:mm tt}"
        End If

        ' A blank vendor name removes the identifier row from the details table.
        If String.IsNullOrWhiteSpace(CStr(CType(DataSource, DataTable).Rows(0).Item("VendorName"))) Then xrtblReportDetails.DeleteRow(xrRowIdentifier)
        Dim tests As Integer = CInt(GetCurrentColumnValue("HasKgLine"))
        ' Any nonzero HasKgLine removes the weight column from the header, line and totals tables
        ' together, keeping their columns aligned.
        If tests <> 0 Then
            XrTablePalletHeaders.DeleteColumn(lblWeightTitle, False)
            XrTableLine.DeleteColumn(lblWeight, False)
            XrTableTotals.DeleteColumn(lblTotalWeight, False)
        End If
    End Sub
End Class
