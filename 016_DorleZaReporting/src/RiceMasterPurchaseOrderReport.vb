' Fills a purchase order report as it prints. The header reads organisation details and the logo
' from the registry for the system arguments given to the constructor. It then loads the supplier
' for the current SupplierId to show its address, and hides ship-to or bill-to rows marked "N/A".
' The caller may set SubReport before printing: the footer binds it as the sundry cost subreport,
' and the grand total adds its TotalCost sum to this report's. Without SubReport the footer
' relabels the subtotal as the total.
Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class RiceMasterPurchaseOrderReport

    Private _sysArgs As ISystemArguments

    Public Property SubReport As XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        Dim reg = Registry.AppReg(_sysArgs)
        lblOrgPhone.Text = reg.OrganisationPhone
        lblOrgEmail.Text = reg.OrganisationEmail
        lblOrgAddress1.Text = reg.OrganisationAddressOne
        'address 2
        Dim addToDisplay As New List(Of String)
        ' Blank address lines are skipped, so a line two of "Unit 4" and an empty line three give
        ' just "Unit 4" with no trailing comma.
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressTwo) Then
            addToDisplay.Add(reg.OrganisationAddressTwo)
        End If
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressThree) Then
            addToDisplay.Add(reg.OrganisationAddressThree)
        End If

        lblOrgAddress2.Text = String.Join(", ", addToDisplay)
        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, reg.CompanyLogo)
        reg = Nothing

        'NOTE:  RICE VERSION CHANGES BELOW FOR SUPPLIER ADDRESS
        Dim supplier = New Supplier(_sysArgs)
        ' The current row must carry a SupplierId that converts to Integer.
        supplier.OpenRecord(CType(GetCurrentColumnValue("SupplierId"), Integer))
        Dim supplierAddress = supplier.Entity.EntityAddresss
        ' Only the supplier's first address is shown; with none the label is blanked.
        If supplierAddress.Count > 0 Then
            lblSupplierAddress.Text = supplierAddress.First.GardeLinAddress
        Else
            lblSupplierAddress.Text = ""
        End If

        'ship to address
        If CStr(GetCurrentColumnValue("ShipToCustomerDescription")) = "N/A" Then
            ' A description of exactly "N/A" hides the whole row instead of showing an address.
            XrTableRowShipTo.Visible = False
        Else
            lblShipToAddress.Text = GetCurrentColumnValue("ShipToCustomerAddress")
        End If

        'bill to address
        If CStr(GetCurrentColumnValue("BillToCustomerDescription")) = "N/A" Then
            XrTableRowBillTo.Visible = False
        Else
            lblBillToAddress.Text = GetCurrentColumnValue("BillToCustomerAddress")
        End If
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' hold Total row for grand total

        If SubReport IsNot Nothing Then

            subReportSundryCost.ReportSource = SubReport

            If String.IsNullOrWhiteSpace(GetCurrentColumnValue("Notes")) Then
                lblNotes.Text = ""
                XrTableNotes.Visible = False
            End If
        Else
            ' With no sundry subreport, the subtotal stands as the total and the separate total
            ' label is cleared. If Notes is also blank, the whole total table is hidden.
            lblSubTotalHeader.Text = "Total:"
            lblTotalHeader.Text = ""
            If String.IsNullOrWhiteSpace(GetCurrentColumnValue("Notes")) Then
                XrTableTotal.Visible = False
                XrTableNotes.Visible = False
            End If
        End If

    End Sub

    Private Sub lblRowUnitPrice_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblRowUnitPrice.BeforePrint, lblRowTotalPrice.BeforePrint
        Try
            Dim xrTableCell As XRTableCell = CType(sender, XRTableCell)
            ' Text that won't convert to Decimal throws into the empty Catch, leaving the cell
            ' unchanged; "1234.5" prints as "1,234.50" in a culture using comma grouping.
            Dim unitPrice As Decimal = xrTableCell.Text
            xrTableCell.Text = String.Format("{0:n2}", unitPrice)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblRowTotalPrice_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblSubTotal.BeforePrint
        Try
            Dim xrTableCell As XRTableCell = CType(sender, XRTableCell)
            ' Only the display format changes; what is summed comes from the cell's own summary
            ' settings.
            xrTableCell.Summary.FormatString = "{0:n2}" 'format sum
        Catch ex As Exception

        End Try

    End Sub

    Private Sub XrRowGrandTotal_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles XrRowGrandTotal.BeforePrint
        If SubReport Is Nothing OrElse SubReport.DataSource Is Nothing Then
            lblTotalPrice.Text = ""
            Exit Sub
        Else
            ' Both data sources must be DataTables with a TotalCost column; sundry costs of 120
            ' and order lines of 880.50 print "1,000.50".
            lblTotalPrice.Text = String.Format("{0:n2}", CType(SubReport.DataSource, DataTable).AsEnumerable.Sum(Function(x) x.NzDec("TotalCost")) + CType(Me.DataSource, DataTable).AsEnumerable.Sum(Function(x) x.NzDec("TotalCost")))
            Exit Sub
        End If
    End Sub

End Class
