' Fills the pick ticket's ship-to and sold-to address lines and wires up a packaging-material
' subreport for each despatch group. Ship-to lines come from the first row of the report's own
' data table. Sold-to lines come from the customer's invoice address, and fall back to the ship-to
' text when no such address is found. A counter shared by three print handlers makes one cell
' print black only the first time it appears in each detail group. The ghDetail header must reset
' it before the cell prints.
Imports System.Drawing
Imports DevExpress.XtraReports.UI

Partial Public Class SELRETORPickTicket
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents cellShipDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn2 As DevExpress.XtraReports.UI.XRTableCell

    Private Sub SetShippingDetails()

        Dim dtAddress As DataTable = DataSource

        Dim shipAddress As New DorleZa.BusinessObjects.EntityAddress(_sysArgs)
        ' With an empty table the ship-to labels keep whatever text they already had, and the
        ' sold-to fallback below copies that text.
        If dtAddress.Rows.Count > 0 Then
            lblShipLn2.Text = dtAddress.Rows(0).Item("ShipStreetNum") + " " + dtAddress.Rows(0).Item("ShipRoad")
            lblShipLn3.Text = dtAddress.Rows(0).Item("ShipSuburb") + " " + dtAddress.Rows(0).Item("ShipTown") + " " + dtAddress.Rows(0).Item("ShipPostalCode")
            lblShipLn4.Text = dtAddress.Rows(0).Item("ShipCountry")
        End If

        Dim clsCustomer As New BusinessObjects.Customer(_sysArgs)
        ' If the customer code does not open a record, shipAddress becomes Nothing and the sold-to
        ' lines fall back to the ship-to lines.
        If clsCustomer.OpenRecordByCustomerCode(CStr(GetCurrentColumnValue("CustomerCode"))).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Dim addressList = clsCustomer.Entity.EntityAddresss
            ' Takes the first address flagged IsInvoiceAddress. If the customer has none, this
            ' yields Nothing.
            shipAddress = If(addressList.AsEnumerable.Where(Function(w) w.IsInvoiceAddress).Count > 0, addressList.AsEnumerable.Where(Function(w) w.IsInvoiceAddress).First, Nothing)
            addressList = Nothing
        Else
            shipAddress = Nothing
        End If
        clsCustomer = Nothing
        If (Not shipAddress Is Nothing) Then
            lblSoldLn2.Text = shipAddress.StreetNumber + " " + shipAddress.StreetRoad
            lblSoldLn3.Text = shipAddress.Suburb + " " + shipAddress.CityTown + " " + shipAddress.PostalCode
            lblSoldLn4.Text = shipAddress.Country

        Else
            lblSoldLn2.Text = lblShipLn2.Text
            lblSoldLn3.Text = lblShipLn3.Text
            lblSoldLn4.Text = lblShipLn4.Text
        End If
    End Sub

    Private Sub gfPackagingMaterials_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles gfPackagingMaterials.BeforePrint
        Dim DetailReportDataSource As Object
        Dim despatchID As Integer
        Dim despatchPackagingMaterials As BusinessObjects.DespatchPackagingMaterialSummary
        Dim filterArguments As BusinessObjects.DespatchPackagingMaterialSummary.FilterArguments
        Dim subReport As XRSubreport

        ' The despatch filter is built from the current row, so each group footer shows only that
        ' despatch's packaging materials.
        despatchID = GetCurrentColumnValue(Of Integer)("DespatchID")
        despatchPackagingMaterials = New BusinessObjects.DespatchPackagingMaterialSummary(_sysArgs)
        filterArguments = New BusinessObjects.DespatchPackagingMaterialSummary.FilterArguments
        filterArguments.DespatchId("=") = despatchID
        DetailReportDataSource = despatchPackagingMaterials.FetchList(filterArguments)

        ' A despatch with no packaging rows hides the whole footer, so no empty subreport is
        ' printed.
        If DetailReportDataSource.Rows.Count = 0 Then
            gfPackagingMaterials.Visible = False
            Exit Sub
        End If

        gfPackagingMaterials.Visible = True
        subReport = xrPackagingMaterialSubReport
        ' A new subreport instance is bound for each footer, so each despatch gets its own data
        ' source.
        subReport.ReportSource = New SELRETORSubPackagingMaterial
        subReport.ReportSource.DataSource = DetailReportDataSource
    End Sub

    Private Sub XrTableCell55_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell55.BeforePrint
        Dim cel As XRTableCell = CType(sender, XRTableCell)
        ' _count is reset to 0 in the ghDetail header and raised after each print. The cell is
        ' black on its first print in a group and white after that, for example at counts 1 and 2.
        If _count = 0 Then
            cel.ForeColor = Color.Black
        Else
            cel.ForeColor = Color.White
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ghDetail.BeforePrint
        _count = 0
    End Sub

    Private Sub XrTableCell55_AfterPrint(sender As System.Object, e As System.EventArgs) Handles XrTableCell55.AfterPrint
        _count += 1
    End Sub

    Private Sub cellShipDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles cellShipDate.BeforePrint
        ' Shows the row's ship date using the current culture's short date pattern.
        cellShipDate.Text = Format(GetCurrentColumnValue(Of DateTime)("ShipDate"), System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
    End Sub

    Private Sub lblPrintDate_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPrintDate.BeforePrint
        ' Stamps the date the report is printed, not a value from the data.
        lblPrintDate.Text = Format(Now, System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
    End Sub
End Class
